Namespace SearchAndReplace
''' <summary>
''' Shows the program's name while the main window is built; Application.ShowMain closes it.
''' </summary>
Class frmSplash
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Dim lblName As New Label
        lblName.Text = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        lblName.Font = New Font(lblName.Font.FontFamily, 18)
        lblName.TextAlign = ContentAlignment.MiddleCenter
        lblName.Dock = DockStyle.Fill
        Controls.Add(lblName)
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(360, 140)
    End Sub

End Class
End Namespace
