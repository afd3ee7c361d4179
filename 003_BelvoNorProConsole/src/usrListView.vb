' Provides a ListView subclass whose constructors turn on buffered, opaque painting, an empty
' usrListView subclass of it, and a nested item type that stores a Directory or File kind as text.
' The parameterless constructor passes True, so the full set of styles is used unless a caller
' asks otherwise.
#Region "Imports"
Imports System.Windows.Forms.ListView
#End Region

Class usrListView
    Inherits ListView
End Class

Public Class ListView
    Inherits System.Windows.Forms.ListView

#Region "Methods"
    Public Sub New()
        Me.New(True)
    End Sub
    ''' <summary>
    ''' Passing False keeps only DoubleBuffer and Opaque, skipping AllPaintingInWmPaint and
    ''' DoubleBuffered; UpdateStyles then applies whichever styles were set.
    ''' </summary>
    Public Sub New(ByVal bolUseAllProperties As Boolean)
        MyBase.New()
        Try

            'turn on control painting optimizations and flicker reduction
            Me.SetStyle(ControlStyles.DoubleBuffer, True)
            Me.SetStyle(ControlStyles.Opaque, True)

            If bolUseAllProperties = True Then
                Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
                Me.DoubleBuffered = True

            End If

            Me.UpdateStyles()


        Catch ex As Exception
        End Try
    End Sub
#End Region

    Public Class ListViewItemExtended
        Inherits ListViewItem

        Public Enum enumType As Integer
            Directory = 1
            File = 2
        End Enum

        Private m_Type As String

        ''' <summary>
        ''' The kind is kept as its number in text, e.g. File becomes "2" in sub-item 1, and the
        ''' Type getter turns it back with CInt.
        ''' </summary>
        Public Sub New(ByVal Type As enumType)
            m_Type = CStr(Type)

            Me.SubItems.Add(m_Type)
        End Sub

        Public Property Type() As enumType
            Get
                Return CInt(m_Type)
            End Get
            Set(ByVal Value As enumType)
                m_Type = CStr(Value)
                Me.SubItems(1).Text = m_Type
            End Set
        End Property

        Public Property FocusedItem() As ListViewItemExtended
            Get
                Return Nothing
            End Get
            Set(ByVal Value As ListViewItemExtended)

                Value = Nothing
            End Set
        End Property

    End Class


End Class
