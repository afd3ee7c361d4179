' Re-runs the attach operation for one named maintenance rule of one category on every database of
' every server loaded in EnterpriseModule. The category and rule name are fixed in the
' constructor. StartExecution then walks servers and databases. For each database that holds the
' rule, it opens a progress step with Start and closes it with Finish, so a failure on one
' database is reported without stopping the others.
#Region " Imports "

Imports BelvoNor
#End Region

Public Class frmActionReAttachRules

    ''' <summary>
    ''' Category and name of the rule to re-attach; both are set once in the constructor and only
    ''' read during StartExecution.
    ''' </summary>
    Private m_enuCategory As BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum

    Private ReadOnly Property RuleCategory() As BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum
        Get
            Return m_enuCategory
        End Get
    End Property


    Private m_strRuleName As String

    Private ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property


    Sub New(ByVal enuCategory As BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String)
        MyBase.New(Nothing, "Re-Attach Maintenance Rules", False, False, True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & Me.ActionTitle
        Me.m_enuCategory = enuCategory
        Me.m_strRuleName = strRuleName

    End Sub

    Protected Overrides Sub StartExecution()

        Try

            Me.StartAll()

            '''''''''''''''' LOOP SERVERS ''''''''''''''''''''''
            For Each objServer As BelvoNor.Engine.Pro.SQLServer In EnterpriseModule.Servers.Servers.Values

                '''''''''''''' LOOP DATABASES ''''''''''''''''''''''''''
                For Each objDatabase As BelvoNor.Engine.Pro.Database In objServer.Databases.Values

                    With objDatabase.RuleAttachment(RuleCategory)

                        ' Databases that do not hold this rule are skipped silently, with no
                        ' progress step.
                        If Not .Item(Me.RuleName) Is Nothing Then

                            With objDatabase
                                Me.Start("Re-Attaching rule """ & Me.RuleName & """ to database " & .Name & " (" & objServer.Name & ")")
                                Try

                                    ' System databases are matched by lower-cased name, so "MSDB"
                                    ' and "msdb" are treated alike. For the Backup category, the
                                    ' exception thrown here is reported as a failed step for that
                                    ' database only.
                                    If .Name.ToLower() = "master" Or .Name.ToLower() = "msdb" Or .Name.ToLower() = "tempdb" Then
                                        Select Case Me.RuleCategory
                                            Case BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.Backup, BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.Backup
                                                Throw New Exception(CInt(Me.RuleCategory) & " rules from cannot be applied to system databases")
                                        End Select
                                    End If

                                    .RuleAttachment(RuleCategory).Item(Me.RuleName).ReAttach()

                                    Me.Finish(True)
                                Catch ex As Exception
                                    Me.Finish(False, ex.Message)
                                End Try
                            End With

                        End If

                    End With

                Next objDatabase

            Next objServer

        Catch ex As Exception
            ' Only errors outside the per-database Try reach this point, such as a failure while
            ' enumerating servers. FinishAll in Finally closes the run either way.
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try


    End Sub

End Class
