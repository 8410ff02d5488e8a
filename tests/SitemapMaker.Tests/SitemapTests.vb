Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Xml

''' <summary>
''' Drives Main's sitemap generation on a small site under the work folder and reads the output from
''' the sitemap folder that setup creates in the current directory.
''' </summary>
<TestFixture>
Public Class SitemapTests
    Inherits ProgramTest

    ''' <summary>
    ''' skip.html is left out by the Exception field and notes.txt because only html and pdf are
    ''' checked; each URL is the page's path under the web address, with "/" between folders, and
    ''' Q&amp;A.html checks that an ampersand comes out in well-formed XML.
    ''' </summary>
    Private Shared ReadOnly SitePages As String() = { _
        "http://www.example.com/index.html", _
        "http://www.example.com/Q&A.html", _
        "http://www.example.com/sub/page.html", _
        "http://www.example.com/sub/doc.pdf"}
    Private site As String

    <SetUp>
    Public Sub MakeSite()
        site = Path.Combine(WorkFolder, "site")
        Directory.CreateDirectory(Path.Combine(site, "sub"))
        For Each page As String In {"index.html", "Q&A.html", "skip.html", "sub/page.html", "sub/doc.pdf", "sub/notes.txt"}
            File.WriteAllText(Path.Combine(site, page), "")
        Next
    End Sub

    ''' <summary>
    ''' Fills every field the generator reads; the web address is given without a trailing slash,
    ''' and the two flags pick index and gzip output.
    ''' </summary>
    Private Function OpenMain(ByVal index As Boolean, ByVal compression As Boolean) As Main
        Dim form As New Main
        form.Show()
        form.FolderPass.Text = site
        form.WEBAddress.Text = "http://www.example.com"
        form.html.Checked = True
        form.pdf.Checked = True
        form.Exception.Text = "skip.html"
        form.SitemapIndex.Checked = index
        form.Compression.Checked = compression
        form.Counter.Text = "1"
        Return form
    End Function

    ''' <summary>
    ''' Collects the inner text of every element with this tag name, at any depth.
    ''' </summary>
    Private Shared Function Texts(ByVal xml As XmlDocument, ByVal name As String) As String()
        Return xml.GetElementsByTagName(name).Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToArray()
    End Function

    Private Function Sitemap(ByVal name As String) As XmlDocument
        Dim xml As New XmlDocument
        xml.Load(Path.Combine(SitemapFolder, name))
        Return xml
    End Function

    <Test>
    Public Sub SitemapListsPagesUnderWebAddress()
        Using form As Main = OpenMain(False, False)
            form.Sitemapxml生成ToolStripMenuItem.PerformClick()
        End Using
        Dim xml As XmlDocument = Sitemap("sitemap.xml")
        CollectionAssert.AreEquivalent(SitePages, Texts(xml, "loc"))
        ' Each lastmod must parse as a date, and there must be one for each page.
        Assert.AreEqual(SitePages.Length, Texts(xml, "lastmod").Count(Function(t) DateTime.TryParse(t, Nothing)))
    End Sub

    <Test>
    Public Sub IndexClosesAPageAfter49999Files()
        ' Spread over 500 folders: MONO_IOMAP makes each new file a search of its folder.
        Dim many As String = Path.Combine(WorkFolder, "many")
        ' File i goes into folder i mod 500, so each of the 500 folders ends up with 100 files.
        For i As Integer = 0 To 499
            Directory.CreateDirectory(Path.Combine(many, i.ToString()))
        Next
        For i As Integer = 1 To 50000
            File.Create(Path.Combine(many, (i Mod 500).ToString(), i & ".html")).Dispose()
        Next
        Using form As Main = OpenMain(True, False)
            form.FolderPass.Text = many
            form.Counter.Text = "1000"
            form.Sitemapxml生成ToolStripMenuItem.PerformClick()
        End Using
        ' 50000 pages fill sitemap1.xml with 49999 entries and carry the last one into
        ' sitemap2.xml; the index then lists both pages by their URL under the web address.
        Assert.AreEqual(49999, Texts(Sitemap("sitemap1.xml"), "loc").Length)
        Assert.AreEqual(1, Texts(Sitemap("sitemap2.xml"), "loc").Length)
        CollectionAssert.AreEquivalent({"http://www.example.com/sitemap1.xml", "http://www.example.com/sitemap2.xml"}, _
                                       Texts(Sitemap("sitemapindex.xml"), "loc"))
    End Sub

    <Test>
    Public Sub CompressionLeavesOnlyGzippedPagesInIndex()
        Using form As Main = OpenMain(True, True)
            form.Sitemapxml生成ToolStripMenuItem.PerformClick()
        End Using
        ' With compression on, only the gzipped page is left next to the index, which stays
        ' uncompressed.
        CollectionAssert.AreEquivalent({"sitemap1.xml.gz", "sitemapindex.xml"}, _
                                       Directory.GetFiles(SitemapFolder).Select(AddressOf Path.GetFileName))
        Dim page As New XmlDocument
        Using gzip As New GZipStream(File.OpenRead(Path.Combine(SitemapFolder, "sitemap1.xml.gz")), CompressionMode.Decompress)
            page.Load(gzip)
        End Using
        CollectionAssert.AreEquivalent(SitePages, Texts(page, "loc"))
        ' The index points at the .gz page's URL.
        CollectionAssert.AreEqual({"http://www.example.com/sitemap1.xml.gz"}, Texts(Sitemap("sitemapindex.xml"), "loc"))
    End Sub

    <Test>
    Public Sub RunFailsWithoutWritingOnBadCountOrMissingFolder()
        ' Make and MakeIndex are non-public, so they are called by reflection and must return
        ' False for every fault.
        For Each run As String In {"Make", "MakeIndex"}
            ' Two bad counts, zero and non-numeric, then a missing site folder, then a missing
            ' sitemap folder, which is deleted last so the earlier runs still have it.
            For Each fault As String In {"0", "count", "no site", "no sitemap folder"}
                ' A good count fails too when the site or the sitemap folder is missing.
                If fault = "no sitemap folder" Then Directory.Delete(SitemapFolder)
                Using form As Main = OpenMain(False, False)
                    ' The two missing-folder faults use a valid count of "1".
                    form.Counter.Text = If(fault.StartsWith("no"), "1", fault)
                    If fault = "no site" Then form.FolderPass.Text = Path.Combine(site, "gone")
                    Assert.IsFalse(GetType(Main).GetMethod(run, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing), _
                                   run & " with " & fault)
                End Using
                ' After each failed run no sitemap*.xml may exist anywhere under the work folder.
                Assert.IsEmpty(Directory.GetFiles(WorkFolder, "sitemap*.xml", SearchOption.AllDirectories))
            Next
            ' The deleted sitemap folder is made again so the next method starts from the same
            ' setup.
            Directory.CreateDirectory(SitemapFolder)
        Next
    End Sub

End Class
