Namespace ElraVan.SearchAndReplace
''' <summary>
''' The application object of this window is the program's own.
''' </summary>
Friend Class Application
    Inherits Global.SearchAndReplace.Application
End Class
End Namespace
