Partial Class HKDirListBox
  Inherits Global.System.Windows.Forms.UserControl

#Region " Vom Designer generierter Code "

  ' Die Komponente überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  ' Wird vom Windows Form Designer benötigt.
  Private components As Global.System.ComponentModel.IContainer

  Friend WithEvents DirListBox1 As DiLiBo

  ' Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
  ' Das Bearbeiten ist mit dem Windows Form Designer möglich.  
  ' Das Bearbeiten der Methode mit dem Code-Editor ist nicht möglich.
  <DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.DirListBox1 = New DiLiBo()
    Me.SuspendLayout()
    '
    'DirListBox1
    '
    Me.DirListBox1.BorderStyle = Global.System.Windows.Forms.BorderStyle.FixedSingle
    Me.DirListBox1.Dock = Global.System.Windows.Forms.DockStyle.Fill
    Me.DirListBox1.Location = New Global.System.Drawing.Point(0, 0)
    Me.DirListBox1.Name = "DirListBox1"
    Me.DirListBox1.Size = New Global.System.Drawing.Size(8, 8)
    Me.DirListBox1.TabIndex = 0
    '
    'DirListBox
    '
    Me.Controls.Add(Me.DirListBox1)
    Me.Name = "DirListBox"
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
