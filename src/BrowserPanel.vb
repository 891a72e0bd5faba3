''' <summary>
''' Designer partial must be in the same namespace and class name, or InitializeComponent and the
''' controls below are not found.
''' </summary>
Public Class BrowserPanel

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so the designer-created WebBrowser and address box
        ' already exist.
        InitializeBrowser()
    End Sub

End Class
