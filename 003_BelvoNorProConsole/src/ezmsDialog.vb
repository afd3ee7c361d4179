''' <summary>
''' Base of the product's dialogs (the popups and ezmsWizardDialog): a fixed dialog frame that
''' opens over its owner. The frames that derive from it add the title, content and buttons.
''' </summary>
Public Class ezmsDialog

    ' Mono scales all the controls for the font at the end of each InitializeComponent that sets
    ' AutoScaleDimensions, and each level of a dialog sets them: the frame's panels and buttons were
    ' scaled two or three times, the window, sized anew by the last level, once. The dialog is scaled
    ' once instead, as it loads, from the dimensions its designer set.
    Private m_szfDesignDimensions As SizeF = SizeF.Empty
    Private m_bolScaled As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property ScaleChildren() As Boolean
        Get
            Return m_bolScaled
        End Get
    End Property

    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
        If m_bolScaled Then
            MyBase.ScaleControl(factor, specified)
        Else
            m_szfDesignDimensions = Me.AutoScaleDimensions
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Not m_bolScaled Then
            m_bolScaled = True
            If Not m_szfDesignDimensions.IsEmpty Then Me.AutoScaleDimensions = m_szfDesignDimensions
        End If
        MyBase.OnLoad(e)
    End Sub

End Class
