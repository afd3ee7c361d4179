' Four maintenance actions (reindex, shrink, statistics update and a user-supplied step) expose
' typed properties that are only views over the generic slots inherited from
' MaintenanceRuleActionBase (BolParam1 to BolParam4, IntParam1, IntParam2 and StrParam1). One
' constructor passes an action id to the base, and the other passes a rule together with the
' settings. Each SetValues assigns every property and then calls Update. ActionSQL is each class's
' output: it turns the slots into command text, either through DatabaseCommands or, for user
' actions, as the stored text. Since properties of one class share slots, two properties on the
' same slot cannot hold independent values.
Imports BelvoNor.Engine.Base

Public Class MaintenanceRuleActionReindex
    Inherits MaintenanceRuleActionBase

#Region " Constructors "

    ''' <summary>
    ''' Whatever the base loads into StrParam1 for this id is overwritten with REINDEX, so the type
    ''' tag matches the class after construction.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        MyBase.New(objServer, intActionId)
        OptimizationType = "REINDEX"
    End Sub

    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule, ByVal bolRebuild As Boolean, ByVal bolRebuildOriginalFillFactor As Boolean, ByVal intRebuildFillFactor As Integer, ByVal bolUseSimpleRecovery As Boolean, ByVal intScanDensityMargin As Integer, ByVal bolImmediateShrinkWhenFinished As Boolean)
        MyBase.New(objServer, objRule)
        Rebuild = bolRebuild
        RebuildOriginalFillFactor = bolRebuildOriginalFillFactor
        RebuildFillFactor = intRebuildFillFactor
        UseSimpleRecovery = bolUseSimpleRecovery
        ScanDensityMargin = intScanDensityMargin
        ImmediateShrinkWhenFinished = bolImmediateShrinkWhenFinished
        OptimizationType = "REINDEX"
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Rebuild and DefragOnly read and write the same BolParam1 as inverses, so setting DefragOnly
    ''' to True leaves Rebuild False and the reverse.
    ''' </summary>
    Public Property Rebuild() As Boolean
        Get
            Return BolParam1
        End Get
        Set(ByVal Value As Boolean)
            BolParam1 = Value
        End Set
    End Property

    Public Property DefragOnly() As Boolean
        Get
            Return Not BolParam1
        End Get
        Set(ByVal Value As Boolean)
            BolParam1 = Not Value
        End Set
    End Property

    Public Property RebuildOriginalFillFactor() As Boolean
        Get
            Return BolParam2
        End Get
        Set(ByVal Value As Boolean)
            BolParam2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads 0 whenever RebuildOriginalFillFactor is on, while the setter still stores the given
    ''' number. For example, with the flag True and 90 assigned, IntParam1 holds 90 but ActionSQL
    ''' passes 0. Turning the flag off later exposes the stored 90 again.
    ''' </summary>
    Public Property RebuildFillFactor() As Integer
        Get
            If RebuildOriginalFillFactor Then Return 0
            Return IntParam1
        End Get
        Set(ByVal Value As Integer)
            IntParam1 = Value
        End Set
    End Property

    Public Property UseSimpleRecovery() As Boolean
        Get
            Return BolParam3
        End Get
        Set(ByVal Value As Boolean)
            BolParam3 = Value
        End Set
    End Property

    Public Property ImmediateShrinkWhenFinished() As Boolean
        Get
            Return BolParam4
        End Get
        Set(ByVal Value As Boolean)
            BolParam4 = Value
        End Set
    End Property

    Public Property OptimizationType() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            StrParam1 = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' A stored 0 reads as 85, so an unset margin defaults to 85. Any other stored value, including
    ''' a negative one, comes back as is, which means assigning 0 can never make the margin read 0.
    ''' </summary>
    Public Property ScanDensityMargin() As Integer
        Get
            If IntParam2 = 0 Then Return 85
            Return IntParam2
        End Get
        Set(ByVal Value As Integer)
            IntParam2 = Value
        End Set
    End Property


#End Region

#Region " Functions "

    ''' <summary>
    ''' Assigns the slots in the same order as the full constructor and calls Update once, only
    ''' after all six values are in place.
    ''' </summary>
    Public Sub SetValues(ByVal bolRebuild As Boolean, ByVal bolRebuildOriginalFillFactor As Boolean, ByVal intRebuildFillFactor As Integer, ByVal bolUseSimpleRecovery As Boolean, ByVal intScanDensityMargin As Integer, ByVal bolImmediateShrinkWhenFinished As Boolean)
        Rebuild = bolRebuild
        RebuildOriginalFillFactor = bolRebuildOriginalFillFactor
        RebuildFillFactor = intRebuildFillFactor
        UseSimpleRecovery = bolUseSimpleRecovery
        ScanDensityMargin = intScanDensityMargin
        ImmediateShrinkWhenFinished = bolImmediateShrinkWhenFinished
        Update()
    End Sub

    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        ' RebuildFillFactor is read through its getter, so the command receives 0 instead of the
        ' stored number when the original fill factor is chosen.
        Return DatabaseCommands.IndexOptimizationCommand(strDatabaseName, Rebuild, RebuildFillFactor, UseSimpleRecovery, ScanDensityMargin, ImmediateShrinkWhenFinished)
    End Function

#End Region

End Class

Public Class MaintenanceRuleActionShrink
    Inherits MaintenanceRuleActionBase

#Region " Constructors "

    ''' <summary>
    ''' As with the reindex class, any type tag the base loaded for this id is replaced with SHRINK.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        MyBase.New(objServer, intActionId)
        OptimizationType = "SHRINK"
    End Sub

    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule, ByVal bolShrinkDatabase As Boolean, ByVal bolShrinkLog As Boolean, ByVal intDesiredDatabaseSize As Integer, ByVal intDesiredLogSize As Integer)
        MyBase.New(objServer, objRule)
        ShrinkDatabase = bolShrinkDatabase
        ShrinkLog = bolShrinkLog
        DesiredDatabaseSize = intDesiredDatabaseSize
        DesiredLogSize = intDesiredLogSize
        OptimizationType = "SHRINK"
    End Sub

#End Region

#Region " Properties "

    Public Property ShrinkDatabase() As Boolean
        Get
            Return BolParam1
        End Get
        Set(ByVal Value As Boolean)
            BolParam1 = Value
        End Set
    End Property

    Public Property ShrinkLog() As Boolean
        Get
            Return BolParam2
        End Get
        Set(ByVal Value As Boolean)
            BolParam2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Masked the same way as the reindex fill factor: it reads 0 while ShrinkDatabase is False,
    ''' though IntParam1 keeps what was assigned. For example, ShrinkDatabase False with 500
    ''' assigned sends 0 to the command.
    ''' </summary>
    Public Property DesiredDatabaseSize() As Integer
        Get
            If Not ShrinkDatabase Then Return 0
            Return IntParam1
        End Get
        Set(ByVal Value As Integer)
            IntParam1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Same masking as DesiredDatabaseSize, but checked against ShrinkLog and stored in IntParam2.
    ''' </summary>
    Public Property DesiredLogSize() As Integer
        Get
            If Not ShrinkLog Then Return 0
            Return IntParam2
        End Get
        Set(ByVal Value As Integer)
            IntParam2 = Value
        End Set
    End Property

    Public Property OptimizationType() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            StrParam1 = Trim(Value)
        End Set
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' The size setters store their values regardless of the flags, and only the getters mask them,
    ''' so assignment order does not change what Update sees.
    ''' </summary>
    Public Sub SetValues(ByVal bolShrinkDatabase As Boolean, ByVal bolShrinkLog As Boolean, ByVal intDesiredDatabaseSize As Integer, ByVal intDesiredLogSize As Integer)
        ShrinkDatabase = bolShrinkDatabase
        ShrinkLog = bolShrinkLog
        DesiredDatabaseSize = intDesiredDatabaseSize
        DesiredLogSize = intDesiredLogSize
        Update()
    End Sub

    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        ' The log flag is passed ahead of the database flag, which reverses the constructor's
        ' parameter order, while the two sizes go database first.
        Return DatabaseCommands.ShrinkDatabaseCommand(strDatabaseName, ShrinkLog, ShrinkDatabase, DesiredDatabaseSize, DesiredLogSize)
    End Function

#End Region

End Class

Public Class MaintenanceRuleActionStatistics
    Inherits MaintenanceRuleActionBase

#Region " Constructors "

    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        MyBase.New(objServer, intActionId)
        OptimizationType = "STATISTICS"
    End Sub

    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule)
        MyBase.New(objServer, objRule)
        OptimizationType = "STATISTICS"
    End Sub

#End Region

#Region " Properties "


    Public Property OptimizationType() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            StrParam1 = Trim(Value)
        End Set
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' Only the type tag slot is used; the resulting command depends on nothing but the database
    ''' name.
    ''' </summary>
    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        Return DatabaseCommands.UpdateStatisticsCommand(strDatabaseName)
    End Function

#End Region

End Class

Public Class MaintenanceRuleActionUser
    Inherits MaintenanceRuleActionBase

#Region " Constructors "

    ''' <summary>
    ''' No type tag is written here, unlike the other action classes, because in this class
    ''' StrParam1 holds the user command.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        MyBase.New(objServer, intActionId)
    End Sub

    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule, ByVal enuActionType As SqlJobStep.StepSubSystemEnum, ByVal strActionCommand As String)
        MyBase.New(objServer, objRule)
        ActionType = enuActionType
        ActionCommand = strActionCommand
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The subsystem enum is kept as its integer value in IntParam1 and converted back to the enum
    ''' on read.
    ''' </summary>
    Public Property ActionType() As SqlJobStep.StepSubSystemEnum
        Get
            Return IntParam1
        End Get
        Set(ByVal Value As SqlJobStep.StepSubSystemEnum)
            IntParam1 = Value
        End Set
    End Property

    Public Property ActionCommand() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            ' The 3200 limit applies to the raw input, before trimming.
            If Value.Length > 3200 Then Throw New Exception("String value for custom actions cannot exceed 3200 charecters")
            ' Kept as typed; Update escapes the quotes when it writes the row.
            StrParam1 = Trim(Value)
        End Set
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' If ActionCommand throws for text over 3200 characters, ActionType has already changed in
    ''' memory and Update is not reached.
    ''' </summary>
    Public Sub SetValues(ByVal enuActionType As SqlJobStep.StepSubSystemEnum, ByVal strUserAction As String)
        ActionType = enuActionType
        ActionCommand = strUserAction
        Update()
    End Sub

    ''' <summary>
    ''' For subsystem 0, an empty command yields "SELECT NULL". Every other subsystem returns the
    ''' stored text unchanged, even when it is empty. The database name is ignored.
    ''' </summary>
    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        If ActionType = SqlJobStep.StepSubSystemEnum.TSQL Then
            If ActionCommand = "" Then Return "SELECT NULL"
            Return ActionCommand
        End If
        Return ActionCommand
    End Function

#End Region

End Class
