''' <summary>
''' Holds a path's description, rule path type and value as given at construction, and exposes them
''' read-only, with the text fields trimmed on each read.
''' </summary>
Public Class UserPath

    ''' <summary>
    ''' Stored exactly as passed; trimming happens only in the property getters.
    ''' </summary>
    Private m_strPathDesc As String
    Private m_enuPathType As BelvoNor.Engine.Pro.RulePath.PathTypeEnum
    Private m_strPathValue As String

    Public Sub New(ByVal strPathDesc As String, ByVal enuPathType As BelvoNor.Engine.Pro.RulePath.PathTypeEnum, ByVal strPathValue As String)
        m_strPathDesc = strPathDesc
        m_enuPathType = enuPathType
        m_strPathValue = strPathValue
    End Sub

    ''' <summary>
    ''' Path description
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            ' VB's Trim yields an empty string for Nothing, so a Nothing description reads as "".
            Return Trim(m_strPathDesc)
        End Get
    End Property

    ''' <summary>
    ''' Path type
    ''' </summary>
    Public ReadOnly Property Type() As BelvoNor.Engine.Pro.RulePath.PathTypeEnum
        Get
            Return m_enuPathType
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            ' As with Description, " C:\Data " reads as "C:\Data" and Nothing reads as "".
            Return Trim(m_strPathValue)
        End Get
    End Property

End Class
