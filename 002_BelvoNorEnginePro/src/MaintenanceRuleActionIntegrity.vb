' Represents an integrity-check step of a maintenance rule. It keeps the repair type in
' param_int_1, the index option in param_bit_1 and a fixed INTEGRITY tag in param_nvarchar_1, and
' hands these to DatabaseCommands.IntegrityCheckCommand for a given database. Both constructors
' set the tag after the base constructor, so it is present in memory whether the action was loaded
' or newly created, and it reaches the table on the next Update.
Imports BelvoNor.Engine.Base
Public Class MaintenanceRuleActionIntegrity
    Inherits MaintenanceRuleActionBase

    ' -----------------------------------------------------------------
    '   Constructor
    ' -----------------------------------------------------------------
    ' Use this when loading from the database
    Public Sub New(ByRef objServer As SQLServer, ByVal intActionId As Integer)
        ' Base loading finishes first, and the tag assignment that follows overwrites whatever
        ' StrParam1 held from the row.
        MyBase.New(objServer, intActionId)
        ' Set defaults
        OptimizationType = "INTEGRITY"
    End Sub
    ' Use this when creating new child classes
    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule, _
    ByVal enuRepairType As DatabaseBASE.IntegrityRepairType, _
    ByVal bolWithIndex As Boolean)
        MyBase.New(objServer, objRule)
        ' set the params
        RepairType = enuRepairType
        WithIndex = bolWithIndex
        ' Set defaults
        OptimizationType = "INTEGRITY"
    End Sub


    ' -----------------------------------------------------------------
    '   Properties
    ' -----------------------------------------------------------------
    Public Property OptimizationType() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            ' Trimmed on set, so a value with outer spaces is stored without them.
            StrParam1 = Trim(Value)
        End Set
    End Property
    Public Property WithIndex() As Boolean
        Get
            Return BolParam1
        End Get
        Set(ByVal Value As Boolean)
            BolParam1 = Value
        End Set
    End Property
    Public Property RepairType() As DatabaseBASE.IntegrityRepairType
        Get
            Return CType(IntParam1, DatabaseBASE.IntegrityRepairType)
        End Get
        Set(ByVal Value As DatabaseBASE.IntegrityRepairType)
            IntParam1 = CInt(Value)
        End Set
    End Property


    ' -----------------------------------------------------------------
    '   Public Methods
    ' -----------------------------------------------------------------
    Public Sub SetValues(ByVal enuRepairType As DatabaseBASE.IntegrityRepairType, _
    ByVal bolWithIndex As Boolean)
        ' set the values
        RepairType = enuRepairType
        WithIndex = bolWithIndex
        ' update the database
        Update()
    End Sub
    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        ' Only RepairType and WithIndex feed the command; the tag is not passed.
        Return DatabaseCommands.IntegrityCheckCommand(strDatabaseName, RepairType, WithIndex)
    End Function

End Class
