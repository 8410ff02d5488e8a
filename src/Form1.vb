' Builds XML sitemaps for a folder tree picked by the user. The browse button fills the root path
' text box, and the build button checks that path before handing it to GenerateSitemap.
' GenerateSitemap walks the tree recursively and writes one sitemap.xml per directory.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class Form1

    Private Sub btnSearchFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchFolder.Click

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRootPath.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Each sitemap lists only the .html files directly inside dirPath; files in subdirectories go
    ''' into their own directory's sitemap through the recursive calls.
    ''' </summary>
    Private Sub GenerateSitemap(ByVal dirPath As String)

        Dim dir As DirectoryInfo = New DirectoryInfo(dirPath)
        Dim sb As StringBuilder = New StringBuilder

        '           Append each html file in dir to sitemap
        For Each file As FileInfo In dir.GetFiles("*.html")
            Dim file_loc As String = Path.Combine(dirPath, file.Name)
            sb.AppendLine("<url>")
            ' The loc value is a local file path built from dirPath, not a web URL; escaping keeps
            ' characters such as & or < valid inside the XML.
            sb.AppendLine(String.Format("   <loc>{0}</loc>", System.Security.SecurityElement.Escape(file_loc)))
            ' The "u" format gives yyyy-MM-dd HH:mm:ssZ, and replacing the space yields the
            ' yyyy-MM-ddTHH:mm:ssZ form used for sitemap lastmod.
            sb.AppendLine(String.Format("   <lastmod>{0}</lastmod>", file.LastWriteTimeUtc.ToString("u").Replace(" ", "T")))
            sb.AppendLine("     <changefreq>daily</changefreq>")
            sb.AppendLine("</url>")
        Next

        '           Recurse subdirectories
        For Each subdir As DirectoryInfo In dir.GetDirectories()
            ' All subdirectories are finished before this directory's own file is written, and any
            ' existing sitemap.xml is overwritten.
            GenerateSitemap(subdir.FullName)
        Next

        '               Write sitemap contents
        Using writer As StreamWriter = New StreamWriter(Path.Combine(dirPath, "sitemap.xml"))
            '   Header
            writer.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            writer.WriteLine("<urlset xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.sitemaps.org/schemas/sitemap/0.9 http://www.sitemaps.org/schemas/sitemap/0.9/sitemap.xsd"" xmlns=""http://www.sitemaps.org/schemas/sitemap/0.9"">")
            '   Contents
            writer.Write(sb.ToString())
            '   Footer
            writer.WriteLine("</urlset>")

            writer.Flush()
        End Using

    End Sub

    Private Sub btnBuildSitemaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuildSitemaps.Click

        ' An empty or nonexistent path fails this check, so GenerateSitemap always starts from an
        ' existing directory.
        If Not Directory.Exists(txtRootPath.Text) Then
            MessageBox.Show(String.Format("Directory {0} does not exist.  Please select a valid directory", txtRootPath.Text))
        Else
            GenerateSitemap(txtRootPath.Text)
            MessageBox.Show("Sitemap.xml files generated for every directory under the root")
        End If

    End Sub

End Class
