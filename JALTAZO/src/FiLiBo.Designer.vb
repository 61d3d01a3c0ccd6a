Partial Class FiLiBo
    Inherits System.Windows.Forms.ListBox

    '*******************************************************************************************************************************************
    '**************************** Windows form generated code **********************************************************************************
    '*******************************************************************************************************************************************
#Region " Windows Form Designer generated code "

    Friend WithEvents lstFile As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FiLiBo
        '
        Me.Name = "FiLiBo"
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
