Public Class PanelRoutines

#Region "Declarations"

    Enum OversizeMeasureConstants As Byte
        ''' <summary>
        ''' The pixels, that should be added to the end of the text.
        ''' </summary>
        Pixels = 0
        ''' <summary>
        ''' The characters, that should be added to the end of the text.
        ''' </summary>
        Characters = 1
    End Enum


    Enum OversizeMethodConstants As Byte
        ''' <summary>
        ''' This is the default method, whereby the panel gets resized to fit the text.
        ''' </summary>
        Exact = 0
        ''' <summary>
        ''' With this method, the panel only gets resized, if it's too small to even contain the oversized text.
        ''' </summary>
        OnlyIfTooSmall = 1
    End Enum

#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Writes a string into a panel and adjusts the panel if specified.
    ''' </summary>
    <System.ComponentModel.Description("Writes a string into a panel and adjusts the panel if specified.")> _
    Public Shared Sub SetStringToPanel(ByVal Text As String, ByRef pnl As System.Windows.Forms.StatusBarPanel, Optional ByVal Oversize As Byte = 0, Optional ByVal OversizeMeasure As OversizeMeasureConstants = OversizeMeasureConstants.Pixels, Optional ByVal OversizeMethod As OversizeMethodConstants = OversizeMethodConstants.Exact)
        Dim ThisFont As Font = Control.DefaultFont
        Dim NewWidth As Integer

        pnl.Text = Text

        ' the text is measured in the status bar's font, the oversize in pixels or as characters added to the text
        If pnl.Parent IsNot Nothing Then ThisFont = pnl.Parent.Font
        If OversizeMeasure = OversizeMeasureConstants.Characters Then
            NewWidth = TextRenderer.MeasureText(Text & New String("0"c, Oversize), ThisFont).Width
        Else
            NewWidth = TextRenderer.MeasureText(Text, ThisFont).Width + Oversize
        End If

        If OversizeMethod = OversizeMethodConstants.Exact OrElse pnl.Width < NewWidth Then
            pnl.Width = NewWidth
        End If
    End Sub

#End Region

End Class
