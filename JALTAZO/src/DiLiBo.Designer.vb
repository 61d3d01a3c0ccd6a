Partial Class DiLiBo
    Inherits Global.System.Windows.Forms.TreeView

    Friend WithEvents tvDir As Global.System.Windows.Forms.TreeView

#Region "Component Designer generated code"

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

End Class
