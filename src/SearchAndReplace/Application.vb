Namespace SearchAndReplace
''' <summary>
''' Opens the main window and shows the About box.
''' </summary>
Class Application

    ''' <summary>
    ''' Builds the main window, closes the splash and runs the window until it closes.
    ''' </summary>
    Public Sub ShowMain()
        Dim F As New frmMain(Me)
        SP.Close()
        System.Windows.Forms.Application.Run(F)
    End Sub

    Public Sub ShowAboutBox()
        Dim objName As System.Reflection.AssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName()
        MsgBox(objName.Name & vbCrLf & "Version " & objName.Version.ToString(), MsgBoxStyle.Information, "About " & objName.Name)
    End Sub

End Class
End Namespace
