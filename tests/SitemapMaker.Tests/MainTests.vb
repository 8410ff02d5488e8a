Imports System.IO
Imports System.Text
Imports System.Xml

''' <summary>
''' Checks that Main loads its fields from Property.xml beside the exe and saves them back on close;
''' ProgramTest writes the saved file back after each test.
''' </summary>
<TestFixture>
Public Class MainTests
    Inherits ProgramTest

    <Test>
    Public Sub MainWindowOpensWithMenusStatusLabelAndDefaults()
        Using form As New Main
            form.Show()
            Assert.AreEqual("SitemapMaker -Local-", form.Text)
            Assert.IsNotNull(form.Icon)
            CollectionAssert.AreEqual({"XML作成", "ヘルプ"}, _
                form.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            Assert.IsInstanceOf(Of ToolStripStatusLabel)(form.StatusBar.Items(0))
            ' These defaults come from the Property.xml already beside the exe, because this test
            ' does not write one.
            Assert.IsTrue(form.html.Checked)
            Assert.AreEqual("100", form.Counter.Text)
        End Using
    End Sub

    <Test>
    Public Sub FieldsShowPropertyXml()
        ' The settings sit under app.configuration/app.setting with one element per field, and
        ' check boxes are stored as 0 or 1.
        File.WriteAllText(PropertyFile, _
            "<app.configuration><app.setting><FolderPass>/site/</FolderPass>" & _
            "<WEBAddress>http://www.example.com/</WEBAddress><html>0</html><htm>0</htm><pdf>1</pdf>" & _
            "<Exception>a.html,b.html</Exception><SitemapIndex>1</SitemapIndex>" & _
            "<Compression>0</Compression><Counter>7</Counter></app.setting></app.configuration>")
        Using form As New Main
            form.Show()
            Assert.AreEqual("/site/", form.FolderPass.Text)
            Assert.AreEqual("http://www.example.com/", form.WEBAddress.Text)
            ' A value of "0" clears a check box and "1" sets it.
            Assert.IsFalse(form.html.Checked)
            Assert.IsTrue(form.pdf.Checked)
            Assert.AreEqual("a.html,b.html", form.Exception.Text)
            Assert.IsTrue(form.SitemapIndex.Checked)
            Assert.IsFalse(form.Compression.Checked)
            Assert.AreEqual("7", form.Counter.Text)
        End Using
    End Sub

    <Test>
    Public Sub ClosingSavesFieldsToPropertyXml()
        Using form As New Main
            form.Show()
            form.FolderPass.Text = "/site"
            form.WEBAddress.Text = "http://www.example.com"
            form.pdf.Checked = True
            form.SitemapIndex.Checked = False
            form.Compression.Checked = True
            form.Exception.Text = "skip.html"
            form.Counter.Text = "5"
            form.Close()
        End Using
        Dim xml As New XmlDocument
        xml.Load(PropertyFile)
        Dim setting As XmlNode = xml.SelectSingleNode("app.configuration/app.setting")
        ' On save, FolderPass gains a trailing directory separator, so "/site" is stored as
        ' "/site/".
        Assert.AreEqual("/site" & Path.DirectorySeparatorChar, setting("FolderPass").InnerText)
        ' WEBAddress likewise gains a trailing "/".
        Assert.AreEqual("http://www.example.com/", setting("WEBAddress").InnerText)
        ' html was not touched, so it keeps the checked state it loaded with and is saved as "1".
        Assert.AreEqual("1", setting("html").InnerText)
        Assert.AreEqual("1", setting("pdf").InnerText)
        Assert.AreEqual("0", setting("SitemapIndex").InnerText)
        Assert.AreEqual("1", setting("Compression").InnerText)
        Assert.AreEqual("skip.html", setting("Exception").InnerText)
        Assert.AreEqual("5", setting("Counter").InnerText)
    End Sub

    <Test>
    Public Sub MissingPropertyXmlLeavesFieldsEmptyAndLogs()
        ' The log folder beside the exe is cleared so that the single log file found afterwards
        ' comes from this run.
        Dim logFolder As String = New MyFunc().AppPath("Log")
        If Directory.Exists(logFolder) Then Directory.Delete(logFolder, True)
        ' The file's text was already saved in setup, and teardown writes it back.
        File.Delete(PropertyFile)
        Using form As New Main
            form.Show()
            Assert.AreEqual("", form.FolderPass.Text)
            Assert.AreEqual("", form.WEBAddress.Text)
            Assert.IsFalse(form.html.Checked)
            ' With no settings file, fields stay blank and html stays unchecked instead of taking
            ' defaults.
            Assert.AreEqual("", form.Counter.Text)
        End Using
        ' The log is read as code page 932, and Single requires that exactly one Log_*.csv was
        ' written; its first record must be an exception naming XmlValue.GetValue.
        Dim log As String = File.ReadAllText(Directory.GetFiles(logFolder, "Log_*.csv").Single(), Encoding.GetEncoding(932))
        StringAssert.StartsWith("Exception,", log)
        StringAssert.Contains("SitemapMaker.XmlValue.GetValue,", log)
    End Sub

    <Test>
    Public Sub FolderButtonFillsFolderFromDialog()
        Using form As New Main
            form.Show()
            AnswerNextDialog(AddressOf ChooseDesktop)
            form.FolderNavi.PerformClick()
            Assert.AreEqual(1, DialogsAnswered)
            ' Main's folder button stores the chosen folder with a trailing separator appended.
            Assert.AreEqual(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & Path.DirectorySeparatorChar, _
                            form.FolderPass.Text)
        End Using
    End Sub

    <Test>
    Public Sub HelpMenuOpensHelpPageInBrowser()
        ' A stubs folder five levels above the test binaries is put first on PATH, so opening the
        ' help page reaches a stub that records the URL in browser.log in the current directory,
        ' the work folder.
        Dim stubs As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "..", "stubs"))
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & searchPath)
        Try
            Using form As New Main
                form.Show()
                form.オンラインヘルプToolStripMenuItem.PerformClick()
            End Using
        Finally
            ' PATH is restored even if the click throws, so later tests see the normal search
            ' path.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
        Dim opened As String = Path.Combine(WorkFolder, "browser.log")
        ' The browser is started as a separate process, so the test polls for its log for up to
        ' 100 × 100 ms, about 10 seconds.
        For waited As Integer = 1 To 100
            If File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.AreEqual("http://www.tools-site.example/software/sitemapmaker.html" & vbLf, File.ReadAllText(opened))
    End Sub

End Class
