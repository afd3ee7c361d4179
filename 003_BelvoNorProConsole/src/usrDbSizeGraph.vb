' Draws a two-part bar whose labels split the control's width between a database's data size and
' its log size. LoadValues first resets the bar through ClearValues. It then gives each label a
' width in proportion to its share of the total, sets the colour properties and builds percentage
' text that callers read from DataLabel and LogLabel. ClearValues puts both labels into a
' disabled, grey, half-and-half state. It serves as the reset at the start of each load and as the
' fallback when a load throws.
Imports BelvoNor.Engine
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class usrDbSizeGraph
    Inherits UserControl

#Region " Class Variables "

    Private m_clrDataBackground As Color = Color.LightSteelBlue
    Private m_clrDataForeColor As Color = Color.Navy
    Private m_clrLogBackground As Color = Color.AliceBlue
    Private m_clrLogForeColor As Color = Color.Navy

    Private m_strDataLabel As String = ""
    Private m_strLogLabel As String = ""

    ''' <summary>
    ''' LoadValues locks on this object, so calls from several threads fill the bar one at a time.
    ''' </summary>
    Private m_objLoadValuesLock As Object = New Object

#End Region

#Region " Control Events "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region " Properties "

    Public Property DataBackground() As Color
        Get
            Return m_clrDataBackground
        End Get
        Set(ByVal Value As Color)
            m_clrDataBackground = Value
        End Set
    End Property

    Public Property DataForeColor() As Color
        Get
            Return m_clrDataForeColor
        End Get
        Set(ByVal Value As Color)
            m_clrDataForeColor = Value
        End Set
    End Property

    Public Property LogBackground() As Color
        Get
            Return m_clrLogBackground
        End Get
        Set(ByVal Value As Color)
            m_clrLogBackground = Value
        End Set
    End Property

    Public Property LogForeColor() As Color
        Get
            Return m_clrLogForeColor
        End Get
        Set(ByVal Value As Color)
            m_clrLogForeColor = Value
        End Set
    End Property

    Public ReadOnly Property DataLabel() As String
        Get
            Return m_strDataLabel
        End Get
    End Property

    Public ReadOnly Property LogLabel() As String
        Get
            Return m_strLogLabel
        End Get
    End Property



#End Region

#Region " Methods "

    Public Sub LoadValues(ByVal lngDataSize As Long, ByVal lngLogSize As Long)

        ' Once the control is disposed, calls return without touching the labels.
        If Me.IsDisposed Then Exit Sub
        SyncLock m_objLoadValuesLock
            Try
                Me.ClearValues()

                ' For example, data 300 and log 100 on a 400-pixel control give widths of 300 and
                ' 100. If both sizes are zero, 0/0 gives NaN, and the conversion to the integer
                ' Width throws, so the catch below leaves the bar cleared.
                Me.lblData.Width = Me.Width * (CDbl(lngDataSize) / CDbl(lngDataSize + lngLogSize))
                Me.lblLog.Width = Me.Width * (CDbl(lngLogSize) / CDbl(lngDataSize + lngLogSize))

                ' Math.Round with no mode uses round-half-to-even, so 62.5 shows as 62.
                ' FormatBytes gives the readable size text in brackets.
                m_strDataLabel = "DATA: " & Math.Round(100 * (CDbl(lngDataSize) / CDbl(lngDataSize + lngLogSize))).ToString() & "% (" & FormatBytes(lngDataSize, True) & ")"
                m_strLogLabel = "LOG: " & Math.Round(100 * (CDbl(lngLogSize) / CDbl(lngDataSize + lngLogSize))).ToString() & "% (" & FormatBytes(lngLogSize, True) & ")"
                Me.lblData.BackColor = Me.DataBackground
                Me.lblData.ForeColor = Me.DataForeColor
                Me.lblLog.BackColor = Me.LogBackground
                Me.lblLog.ForeColor = Me.LogForeColor

                Me.lblData.Enabled = True
                Me.lblLog.Enabled = True

            Catch ex As Exception
                Me.ClearValues()
            End Try
        End SyncLock

    End Sub

    Public Sub ClearValues()
        Try
            Me.lblData.Enabled = False
            Me.lblLog.Enabled = False

            ' Width / 2 is floating division, and converting it back to Integer rounds half to
            ' even, so an odd width such as 401 gives 200 to each label.
            Me.lblData.Width = Me.Width / 2
            Me.lblLog.Width = Me.Width / 2
            Me.lblData.BackColor = Color.Gray
            Me.lblData.ForeColor = Color.White
            Me.lblLog.BackColor = Color.White
            Me.lblLog.ForeColor = Color.Gray
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region " Overrides "

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        Try
            ' The base handler runs only while the control is not being disposed. Any exception is
            ' logged instead of propagating out of handle creation.
            If Not Me Is Nothing AndAlso Not Me.Disposing AndAlso Not Me.Disposing Then
                MyBase.OnHandleCreated(e)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        Try
            If Not Me Is Nothing AndAlso Not Me.Disposing AndAlso Not Me.Disposing Then
                MyBase.OnHandleDestroyed(e)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

End Class
