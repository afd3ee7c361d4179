' Holds a summary of one database for display, with DisplayName and Description attributes that a
' property grid can show as labels and help text. GetInfo copies name, compatibility level,
' collation and last restore date from the database object into the fields the properties read, so
' those properties return Nothing until GetInfo has run. Derived classes can override it and the
' accessors.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

Public Class DatabaseSummaryBASE
  Private m_objServer As SQLServerBASE
  Private m_objDatabase As DatabaseBASE
  Private m_strDatabaseName As String
  Private m_strCollation As String
  Private m_strCompatibilityLevel As String
  Private m_strLastRestoreDate As String

  Public Sub New(ByRef objServer As SQLServerBASE, ByRef objDatabase As DatabaseBASE)
    m_objServer = objServer
    m_objDatabase = objDatabase
  End Sub

  ''' <summary>
  ''' Overridable so a derived summary can fill the fields from another source; the constructor does
  ''' not call it.
  ''' </summary>
  Protected Overridable Sub GetInfo()
    m_strDatabaseName = Database.Name
    m_strCompatibilityLevel = Database.CompatibilityLevel.ToString
    m_strCollation = Database.Collation.ToString
    m_strLastRestoreDate = Database.LastRestoreDate
  End Sub

  Protected Overridable ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Protected Overridable ReadOnly Property Database() As DatabaseBASE
    Get
      Return m_objDatabase
    End Get
  End Property

  ''' <summary>
  ''' Assigning a value has no effect; the getter always returns what GetInfo stored.
  ''' </summary>
  <DisplayName("Database Name"), Description("")> _
  Public Overridable Property Name() As String
    Get
      Return m_strDatabaseName
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  <DisplayName("Database Collation"), Description("The collation (language) of the database")> _
  Public Overridable Property Collation() As String
    Get
      Return m_strCollation
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  <DisplayName("Compatibility Level"), Description("Database compatibility level (80=SQL2000, 90=SQL2005)")> _
  Public Overridable Property CompatibilityLevel() As String
    Get
      Return m_strCompatibilityLevel
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  <DisplayName("Last Restore Date"), Description("The date and time this database was last restored (N/A - if the database was never restored")> _
  Public Overridable Property LastRestoreDate() As String
    Get
      Return m_strLastRestoreDate
    End Get
    Set(ByVal Value As String)
    End Set
  End Property
End Class
