Imports System.IO

''' <summary>
''' Runs each test in a fresh work folder, made the current directory with an empty sitemap
''' folder in it, as when the program is started from its build folder. Property.xml beside the
''' exe is put back afterwards.
''' </summary>
Public MustInherit Class ProgramTest

    Protected WorkFolder As String
    Protected SitemapFolder As String
    Protected PropertyFile As String = New MyFunc().AppPath("Property.xml")
    Protected DialogsAnswered As Integer
    Private savedProperty As String
    Private savedDirectory As String
    Private dialogTimer As Timer

    <SetUp>
    Public Sub OpenWorkFolder()
        savedProperty = File.ReadAllText(PropertyFile)
        savedDirectory = Environment.CurrentDirectory
        WorkFolder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        SitemapFolder = Path.Combine(WorkFolder, "sitemap")
        Directory.CreateDirectory(SitemapFolder)
        Environment.CurrentDirectory = WorkFolder
        DialogsAnswered = 0
    End Sub

    <TearDown>
    Public Sub CloseWorkFolder()
        If dialogTimer IsNot Nothing Then dialogTimer.Dispose()
        Environment.CurrentDirectory = savedDirectory
        File.WriteAllText(PropertyFile, savedProperty)
        Directory.Delete(WorkFolder, True)
    End Sub

    ''' <summary>
    ''' Answers the next modal dialog (a folder dialog or a message box) with OK once the test's
    ''' click has opened it; choose, if given, acts on the dialog first.
    ''' </summary>
    Protected Sub AnswerNextDialog(Optional ByVal choose As Action(Of Form) = Nothing)
        dialogTimer = New Timer With {.Interval = 200}
        AddHandler dialogTimer.Tick, _
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If dialog Is Nothing Then Return
                dialogTimer.Stop()
                DialogsAnswered += 1
                If choose IsNot Nothing Then choose(dialog)
                dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        dialogTimer.Start()
    End Sub

    ''' <summary>
    ''' Picks the folder dialog's top folder, the desktop.
    ''' </summary>
    Protected Shared Sub ChooseDesktop(ByVal dialog As Form)
        Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().First()
        tree.SelectedNode = tree.Nodes(0)
    End Sub

End Class
