Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Exercises Form1 and the startup choice between Form1 and Main; the work folder, Property.xml
''' restore and dialog answering come from ProgramTest.
''' </summary>
<TestFixture>
Public Class Form1Tests
    Inherits ProgramTest

    ''' <summary>
    ''' Builds the generated application object by reflection, sets its command line, and calls
    ''' OnCreateMainForm directly so the chosen main form can be read back without starting a
    ''' message loop.
    ''' </summary>
    Private Shared Function StartForm(ByVal ParamArray args As String()) As Form
        Dim application As Object = Activator.CreateInstance(GetType(Main).Assembly.GetType("SitemapMaker.My.MyApplication"))
        ' The command line must be set before OnCreateMainForm runs, because the assertions below
        ' expect the choice of form to depend on these arguments.
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(application, New ReadOnlyCollection(Of String)(args))
        application.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(application, Nothing)
        Return GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(application)
    End Function

    <Test>
    Public Sub Form1ArgumentOpensSitemapMakerWindow()
        ' "Form1" as the only argument must give Form1, while no arguments must fall back to Main.
        Assert.IsInstanceOf(Of Form1)(StartForm("Form1"))
        Assert.IsInstanceOf(Of Main)(StartForm())
    End Sub

    <Test>
    Public Sub FolderButtonFillsRootFromDialog()
        Using form As New Form1
            form.Show()
            ' The answer timer is armed before the click because PerformClick blocks inside the
            ' modal folder dialog until the timer selects the desktop node and presses OK.
            AnswerNextDialog(AddressOf ChooseDesktop)
            form.btnSearchFolder.PerformClick()
            ' Form1 takes the dialog's path with no trailing separator, unlike Main's FolderPass
            ' in MainTests.
            Assert.AreEqual(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), form.txtRootPath.Text)
        End Using
    End Sub

    <Test>
    Public Sub BuildWritesEachFolderItsOwnPages()
        ' The tree has pages at three depths, a folder with no pages, a non-HTML file and a name
        ' with an ampersand, so each folder's sitemap can be checked for its own direct pages
        ' only.
        Dim root As String = Path.Combine(WorkFolder, "root")
        For Each folder As String In {"sub/deep", "empty"}
            Directory.CreateDirectory(Path.Combine(root, folder))
        Next
        For Each page As String In {"a.html", "R&D.html", "notes.txt", "sub/c.html", "sub/deep/d.html"}
            File.WriteAllText(Path.Combine(root, page), "")
        Next
        ' A stale sitemap.xml whose text is not XML must be overwritten, or loading it below would
        ' throw.
        File.WriteAllText(Path.Combine(root, "sitemap.xml"), "old")
        Using form As New Form1
            form.Show()
            form.txtRootPath.Text = root
            ' The build ends with one message box, which is answered with OK.
            AnswerNextDialog()
            form.btnBuildSitemaps.PerformClick()
        End Using
        Assert.AreEqual(1, DialogsAnswered)
        ' Each array holds a folder relative to root ("" is root itself) followed by the pages
        ' expected in that folder's sitemap; "empty" expects a sitemap with no loc entries.
        For Each listed As String() In {({"", "a.html", "R&D.html"}), ({"sub", "c.html"}), ({"sub/deep", "d.html"}), ({"empty"})}
            Dim folder As String = Path.Combine(root, listed(0))
            Dim xml As New XmlDocument
            xml.Load(Path.Combine(folder, "sitemap.xml"))
            ' The loc values are full local paths, so root lists only a.html and R&D.html, not
            ' sub/c.html, and notes.txt appears nowhere.
            CollectionAssert.AreEquivalent(listed.Skip(1).Select(Function(page) Path.Combine(folder, page)), _
                xml.GetElementsByTagName("loc").Cast(Of XmlNode)().Select(Function(n) n.InnerText))
            For Each lastmod As XmlNode In xml.GetElementsByTagName("lastmod")
                ' Every lastmod must be a UTC timestamp in the form yyyy-MM-ddTHH:mm:ssZ.
                StringAssert.IsMatch("^\d{4}-\d\d-\d\dT\d\d:\d\d:\d\dZ$", lastmod.InnerText)
            Next
        Next
    End Sub

    <Test>
    Public Sub BuildRefusesMissingDirectory()
        Using form As New Form1
            form.Show()
            ' The root path does not exist, so the build must refuse with a single message box.
            form.txtRootPath.Text = Path.Combine(WorkFolder, "missing")
            AnswerNextDialog()
            form.btnBuildSitemaps.PerformClick()
        End Using
        Assert.AreEqual(1, DialogsAnswered)
        ' No file of any kind may be written anywhere under the work folder; the sitemap folder
        ' created by setup is still empty.
        Assert.IsEmpty(Directory.GetFiles(WorkFolder, "*", SearchOption.AllDirectories))
    End Sub

End Class
