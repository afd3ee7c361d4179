''' <summary>
''' Returns a fill factor: 0 when the original option is checked, otherwise the manual numeric value
''' converted to an integer.
''' </summary>
Public Class ezmsRebuildSelectedIndexes

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Public Properties"

    Public ReadOnly Property FillFactor() As Integer
        Get
            If radFillFactorOriginal.Checked Then
                Return 0
            Else
                Return Convert.ToInt32(numFillFactorManual.Value)
            End If
        End Get
    End Property

#End Region

End Class
