Partial Class DrLiBo
    Inherits HKComboBox

#Region "Windows Form Designer generated code"
    Friend WithEvents HKComboBox As HKComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DrLiBo
        '
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Name = "DrLiBo"
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
