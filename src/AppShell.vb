''' <summary>
''' The names the code uses for VB's My objects: the forms and the main window.
''' </summary>
Friend NotInheritable Class AppShell

    Private Shared ReadOnly _instance As New AppShell

    Public Shared Function GetInstance() As AppShell
        Return _instance
    End Function

    Private Shared ReadOnly _forms As New AppForms

    Public Shared ReadOnly Property Forms As AppForms
        Get
            Return _forms
        End Get
    End Property

    ''' <summary>
    ''' The main window once it exists. My.Forms keeps one set of forms per thread, so calls from
    ''' worker threads must get this one rather than a new window of their own.
    ''' </summary>
    Friend Shared Window As MainForm

    Public Shared ReadOnly Property MainWindow As MainForm
        Get
            Return If(Window, My.Forms.MainForm)
        End Get
    End Property

    Public Function GetMainForm() As MainForm
        Return MainWindow
    End Function

    Public Function avg() As RegisterForm
        Return My.Forms.RegisterForm
    End Function

    Public Function GetFormatOptionsForm() As FormatOptionsForm
        Return My.Forms.FormatOptionsForm
    End Function

End Class

Friend Module MainApp

    Public Function aus() As AppShell
        Return AppShell.GetInstance()
    End Function

End Module

''' <summary>
''' The program's forms, under the names the code calls them by.
''' </summary>
Friend NotInheritable Class AppForms

    Public ReadOnly Property MainForm As MainForm
        Get
            Return AppShell.MainWindow
        End Get
    End Property

    Public ReadOnly Property MultiLinkForm As MultiLinkForm
        Get
            Return My.Forms.MultiLinkForm
        End Get
    End Property

    Public ReadOnly Property RegisterForm As RegisterForm
        Get
            Return My.Forms.RegisterForm
        End Get
    End Property

    Public ReadOnly Property Accounts As accounts
        Get
            Return My.Forms.accounts
        End Get
    End Property

    Public ReadOnly Property FFmpegLog As FFmpegLog
        Get
            Return My.Forms.FFmpegLog
        End Get
    End Property

    Public ReadOnly Property LinkEditForm As LinkEditForm
        Get
            Return My.Forms.LinkEditForm
        End Get
    End Property

End Class
