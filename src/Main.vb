' Builds sitemap XML files from a local folder of web pages, keeping the form's settings in an XML
' file beside the application. On load the text boxes and check boxes are filled from that file,
' and on closing they are written back, with check states stored as "1" or "0". The generate menu
' runs either Make, which writes one urlset file, or MakeIndex, which splits entries across
' numbered files and adds an index listing them. Both first normalise the folder and web address
' with setpass, list files with getFileArray, skip excluded names with getException, and turn each
' path into a URL by replacing the folder prefix with the web address. Output goes to a sitemap
' folder under the current directory and may be gzipped by Compress, while one shared status label
' reports progress.
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.IO.Compression

Public Class Main

    Const ONLINE_HELP_PAGE As String = "http://www.tools-site.example/software/sitemapmaker.html"

    '-------------- プロパティ設定.XML 設定 --------------
    Const XML_FILE As String = "Property.xml"
    ''' <summary>
    ''' Each path is read and written through XmlValue against the same settings file, so Main_Load
    ''' and Main_FormClosing must use matching constants for a value to survive a restart.
    ''' </summary>
    Const XML_ELEMENT_FOLDERPASS As String = "app.configuration/app.setting/FolderPass"
    Const XML_ELEMENT_WEBADDRESS As String = "app.configuration/app.setting/WEBAddress"
    Const XML_ELEMENT_HTML As String = "app.configuration/app.setting/html"
    Const XML_ELEMENT_HTM As String = "app.configuration/app.setting/htm"
    Const XML_ELEMENT_PDF As String = "app.configuration/app.setting/pdf"
    Const XML_ELEMENT_EXCEPTION As String = "app.configuration/app.setting/Exception"
    Const XML_ELEMENT_SITEMAPINDEX As String = "app.configuration/app.setting/SitemapIndex"
    Const XML_ELEMENT_COMPRESSION As String = "app.configuration/app.setting/Compression"
    Const XML_ELEMENT_COUNTER As String = "app.configuration/app.setting/Counter"

    ''' <summary>
    ''' Used by every StreamWriter here, so the bytes match the UTF-8 encoding named in each XML
    ''' declaration.
    ''' </summary>
    Dim enc As Encoding = Encoding.GetEncoding("utf-8")

    ''' <summary>
    ''' Shared status label that Make, MakeIndex and Compress update, so Main_Load must create it
    ''' before any generation can run.
    ''' </summary>
    Dim label As ToolStripStatusLabel

    ''' <summary>
    ''' フォームクロージング処理
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        ' The folder and address are normalised before saving, so the stored values already carry
        ' their trailing separators.
        Try
            setpass()

            Dim myfunc As New MyFunc
            Dim xmlFile As String = myfunc.AppPath(XML_FILE)

            'XMLファイルへの書き込みを行う
            Dim xml As New XmlValue
            ' Check states go through getString as "1" or "0", the only form getBoolean reads back
            ' as checked.
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_FOLDERPASS, _
                         FolderPass.Text _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_WEBADDRESS, _
                         WEBAddress.Text _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_HTML, _
                         getString(html.Checked()) _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_HTM, _
                         getString(htm.Checked) _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_PDF, _
                         getString(pdf.Checked) _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_EXCEPTION, _
                         Exception.Text _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_SITEMAPINDEX, _
                         getString(SitemapIndex.Checked) _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_COMPRESSION, _
                         getString(Compression.Checked) _
                         )
            xml.SetValue(xmlFile, _
                         XML_ELEMENT_COUNTER, _
                         Counter.Text _
                         )

            'クローズ処理
            xml.Close()
            myfunc.Close()
        Catch ex As Exception
            ' Any failed write shows this one message and skips the remaining writes and the Close
            ' calls.
            MessageBox.Show("設定ファイル保存に失敗しました。")
        End Try
    End Sub

    ''' <summary>
    ''' ロード処理
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The label is created before any setting is read, so a failed read still leaves Make
            ' and MakeIndex a status label to update.
            label = New ToolStripStatusLabel()
            StatusBar.Items.Add(label)

            Dim myfunc As New MyFunc
            Dim xmlFile As String = myfunc.AppPath(XML_FILE)

            'XMLファイルからの読み込みを行う
            Dim xml As New XmlValue
            FolderPass.Text = xml.GetValue( _
                                      xmlFile, _
                                      XML_ELEMENT_FOLDERPASS _
                                      )
            WEBAddress.Text = xml.GetValue( _
                                      xmlFile, _
                                      XML_ELEMENT_WEBADDRESS _
                                      )
            ' Any stored value other than "1", including a missing one, leaves the box unchecked.
            html.Checked() = getBoolean(xml.GetValue( _
                                        xmlFile, _
                                        XML_ELEMENT_HTML _
                                        ))
            htm.Checked = getBoolean(xml.GetValue( _
                                     xmlFile, _
                                     XML_ELEMENT_HTM _
                                     ))
            pdf.Checked = getBoolean(xml.GetValue( _
                                     xmlFile, _
                                     XML_ELEMENT_PDF _
                                     ))

            Exception.Text = xml.GetValue( _
                                           xmlFile, _
                                           XML_ELEMENT_EXCEPTION _
                                           )
            SitemapIndex.Checked = getBoolean(xml.GetValue( _
                                          xmlFile, _
                                          XML_ELEMENT_SITEMAPINDEX _
                                          ))
            Compression.Checked = getBoolean(xml.GetValue( _
                                             xmlFile, _
                                             XML_ELEMENT_COMPRESSION _
                                             ))
            Counter.Text = xml.GetValue( _
                                           xmlFile, _
                                           XML_ELEMENT_COUNTER _
                                           )

            xml.Close()
            myfunc.Close()

        Catch ex As Exception
            MessageBox.Show("設定ファイル読込に失敗しました。")
        End Try

    End Sub

    Private Sub Sitemapxml生成ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sitemapxml生成ToolStripMenuItem.Click
        ' Both paths report failure only through their Boolean result, because each catches its
        ' own exceptions.
        If (SitemapIndex.Checked = True) Then
            If Not (MakeIndex()) Then
                MessageBox.Show("サイトマップ作成に失敗しました。")
            End If
        Else
            If Not (Make()) Then
                MessageBox.Show("サイトマップ作成に失敗しました。")
            End If
        End If
    End Sub

    Private Sub オンラインヘルプToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オンラインヘルプToolStripMenuItem.Click
        ' The help page is opened by the shell's default handler rather than inside the form.
        System.Diagnostics.Process.Start(ONLINE_HELP_PAGE)
    End Sub

    Private Sub FolderNavi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderNavi.Click
        Dim myfunc As New MyFuncForm
        ' A separator is appended to the chosen folder, matching the trailing separator that
        ' setpass enforces.
        Me.FolderPass.Text = myfunc.BrowseFolder( _
                                  "対象フォルダ選択", _
                                  "C:\", _
                                  Me _
                                  ) & IO.Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' サイトマップ作成する（インデックスなし）
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks>処理開始</remarks>
    Private Function Make() As Boolean
        Try
            ' Normalising first means every path starts with FolderPass.Text including its
            ' separator, so the prefix swap below yields a relative URL path.
            setpass()
            Me.label.Text = "ファイル一覧取得中．．"
            ' DoEvents lets the label repaint before the slow file listing, and also lets other
            ' form events run during generation.
            System.Windows.Forms.Application.DoEvents()
            Dim fileArray As ArrayList = New ArrayList()
            ' A failed listing returns False before any output file is touched.
            If Not getFileArray(Me.FolderPass.Text, fileArray) Then Return (False)
            Dim cnt As Integer = 1
            Dim syntax As StringBuilder = New StringBuilder()
            Dim count As StringBuilder = New StringBuilder()
            ' Counter.Text is converted implicitly, so non-numeric text throws here and a value of
            ' zero throws at the Mod below; either ends the run with False.
            Dim every As Integer = Me.Counter.Text
            syntax.Length = 0
            syntax.AppendLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            syntax.AppendLine("<urlset xmlns=""http://www.google.com/schemas/sitemap/0.9"">")
            Dim file As Object
            For Each file In fileArray
                If getException(file) = False Then
                    ' For a file such as C:\web\a\b.html with FolderPass C:\web\, the prefix
                    ' becomes the web address and backslashes become slashes, giving the address
                    ' followed by a/b.html.
                    Dim url As String = Replace(Replace(file, Me.FolderPass.Text, Me.WEBAddress.Text), "\", "/")
                    syntax.AppendLine("<url>")
                    syntax.Append("<loc>")
                    ' SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities,
                    ' so a URL containing them stays well-formed XML.
                    syntax.Append(System.Security.SecurityElement.Escape(url))
                    syntax.AppendLine("</loc>")
                    syntax.Append("<lastmod>")
                    ' The "o" format gives the round-trip ISO 8601 form with fractional seconds
                    ' and the local offset.
                    syntax.Append(IO.File.GetLastWriteTime(file).ToString("o"))
                    syntax.AppendLine("</lastmod>")
                    syntax.AppendLine("</url>")
                    ' Progress is shown only on every Nth included file; with Counter 100 the
                    ' label changes at files 100, 200, and so on.
                    If (cnt Mod every = 0) Then
                        count.Length = 0
                        count.Append(cnt.ToString())
                        count.Append("件読込．．")
                        count.Append(url)
                        Me.label.Text = count.ToString()
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    cnt += 1
                End If
            Next
            syntax.AppendLine("</urlset>")
            ' The sitemap folder must already exist under the current directory, or the
            ' StreamWriter throws and Make returns False.
            Dim pass As String = _
                System.IO.Directory.GetCurrentDirectory() & "\sitemap\sitemap.xml"
            Dim sw As StreamWriter = _
               New StreamWriter(pass, False, enc)
            sw.Write(syntax)
            sw.Close()
            ' Compress keeps sitemap.xml when compression is off and otherwise replaces it with
            ' sitemap.xml.gz; its result is ignored here.
            Compress(pass)
            Me.label.Text = "処理が完了しました。"
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' サイトマップ作成する（インデックスあり）
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks>処理開始</remarks>
    Private Function MakeIndex() As Boolean
        Try
            setpass()
            Me.label.Text = "ファイル一覧取得中．．"
            System.Windows.Forms.Application.DoEvents()
            Dim fileArray As ArrayList = New ArrayList()
            ' Up to this point MakeIndex works the same way as Make, but its output is split
            ' across several files.
            If Not getFileArray(Me.FolderPass.Text, fileArray) Then Return (False)
            Dim cnt As Integer = 1
            Dim page As Integer = 1
            Dim line As Integer = 1
            Dim syntax As StringBuilder = New StringBuilder()
            Dim count As StringBuilder = New StringBuilder()
            ' As in Make, zero or non-numeric Counter text makes the run fail.
            Dim every As Integer = Me.Counter.Text
            For Each file As Object In fileArray
                ' cnt counts every listed file, excluded or not, so a fresh header is started
                ' whenever a page begins.
                If cnt = 1 Then
                    syntax.Length = 0
                    syntax.AppendLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                    syntax.AppendLine("<urlset xmlns=""http://www.google.com/schemas/sitemap/0.9"">")
                End If
                If getException(file) = False Then
                    Dim url As String = Replace(Replace(file, Me.FolderPass.Text, Me.WEBAddress.Text), "\", "/")
                    syntax.AppendLine("<url>")
                    syntax.Append("<loc>")
                    syntax.Append(System.Security.SecurityElement.Escape(url))
                    syntax.AppendLine("</loc>")
                    syntax.Append("<lastmod>")
                    syntax.Append(IO.File.GetLastWriteTime(file).ToString("o"))
                    syntax.AppendLine("</lastmod>")
                    syntax.AppendLine("</url>")
                    ' line counts only included files, so progress shows a running total across
                    ' pages, not a position within one page.
                    If (line Mod every = 0) Then
                        count.Length = 0
                        count.Append(line.ToString())
                        count.Append("件読込．．")
                        count.Append(url)
                        Me.label.Text = count.ToString()
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    line += 1
                End If
                ' A page is closed after 49999 iterated files; with 100000 files, pages 1 and 2
                ' take 49999 each and the remaining 2 go to page 3.
                If cnt = 49999 Then
                    syntax.AppendLine("</urlset>")
                    Dim pass As String = _
                        System.IO.Directory.GetCurrentDirectory() & "\sitemap\sitemap" & page.ToString() & ".xml"
                    Dim sw As StreamWriter = _
                        New StreamWriter(pass, False, enc)
                    sw.Write(syntax)
                    sw.Close()
                    Compress(pass)
                    ' Setting cnt to 0 followed by the increment below makes the next file start a
                    ' new page with cnt equal to 1.
                    cnt = 0
                    page += 1
                End If
                cnt += 1
            Next
            ' This writes the last partial page; when the count is an exact multiple of 49999, the
            ' loop has already written every page.
            If fileArray.Count Mod 49999 > 0 Then
                syntax.AppendLine("</urlset>")
                Dim pass As String = _
                    System.IO.Directory.GetCurrentDirectory() & "\sitemap\sitemap" & page.ToString() & ".xml"
                Dim sw As StreamWriter = _
                    New StreamWriter(pass, False, enc)
                sw.Write(syntax)
                sw.Close()
                Compress(pass)
            End If
            fileArray.Clear()
            Dim format As String = Nothing
            ' The index lists the compressed files when compression is on, because Compress
            ' deleted the plain ones.
            If (Me.Compression.Checked = True) Then
                format = "sitemap*.xml.gz"
            Else
                format = "sitemap*.xml"
            End If
            ' The search covers the whole sitemap folder recursively, so it picks up every
            ' matching file present there, not only those from this run.
            fileArray.AddRange(System.IO.Directory.GetFiles( _
                                           System.IO.Directory.GetCurrentDirectory() & "\sitemap" & IO.Path.DirectorySeparatorChar, _
                                           format, _
                                           System.IO.SearchOption.AllDirectories _
                                           ))
            syntax.Length = 0
            syntax.AppendLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            syntax.AppendLine("<sitemapindex xmlns=""http://www.sitemaps.org/schemas/sitemap/0.9"">")
            Dim sitemapFile As Object
            For Each sitemapFile In fileArray
                ' The plain pattern also matches sitemapindex.xml, so the index file itself is
                ' skipped here.
                If InStr(sitemapFile, "sitemapindex.xml") = 0 Then
                    ' The sitemap folder path is replaced by the web address, so each page's URL
                    ' is the address followed by its file name, for example sitemap2.xml.gz.
                    Dim url As String = Replace(Replace(sitemapFile, System.IO.Directory.GetCurrentDirectory() & "\sitemap" & IO.Path.DirectorySeparatorChar, Me.WEBAddress.Text), "\", "/")
                    syntax.AppendLine("<sitemap>")
                    syntax.Append("<loc>")
                    syntax.Append(url)
                    syntax.AppendLine("</loc>")
                    syntax.Append("<lastmod>")
                    syntax.Append(IO.File.GetLastWriteTime(sitemapFile).ToString("o"))
                    syntax.AppendLine("</lastmod>")
                    syntax.AppendLine("</sitemap>")
                End If
            Next
            ' The index is never compressed and is always written as sitemapindex.xml.
            syntax.AppendLine("</sitemapindex>")
            Dim indexPass As String = _
                System.IO.Directory.GetCurrentDirectory() & "\sitemap\sitemapindex.xml"
            Dim indexWriter As StreamWriter = _
                New StreamWriter(indexPass, False, enc)
            indexWriter.Write(syntax)
            indexWriter.Close()
            Me.label.Text = "処理が完了しました。"
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' xmlファイル圧縮する
    ''' </summary>
    ''' <param name="xmlpass">xmlファイルパス</param>
    ''' <returns>成否</returns>
    ''' <remarks>処理開始</remarks>
    Private Function Compress(ByVal xmlpass As String) As Boolean
        Try
            ' With compression off, nothing is written and the plain XML file stays in place.
            If (Me.Compression.Checked = False) Then
                Return (False)
            End If
            Me.label.Text = "ファイル圧縮中．．"
            System.Windows.Forms.Application.DoEvents()
            Dim outFs As FileStream
            Dim outFile As String = xmlpass & ".gz"
            ' FileMode.Create overwrites an existing .gz from an earlier run.
            outFs = New FileStream(outFile, FileMode.Create)
            Dim gzip As GZipStream = New GZipStream(outFs, CompressionMode.Compress)
            Dim inFs As FileStream = New FileStream( _
                xmlpass, _
                FileMode.Open, _
                FileAccess.Read _
                )
            ' The array has 1025 bytes because VB bounds are inclusive; each Read fills at most
            ' that much, and a return of 0 marks the end of input.
            Dim b(1024) As Byte
            While True
                Dim len As Integer = inFs.Read(b, 0, b.Length)
                If len = 0 Then
                    Exit While
                End If
                gzip.Write(b, 0, len)
            End While
            inFs.Close()
            ' Closing the GZipStream flushes the compressed trailer and also closes outFs.
            gzip.Close()
            ' The plain file is deleted only after the .gz is complete, so an exception part-way
            ' through leaves the original in place.
            File.Delete(xmlpass)
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' 文字列をブーリアン型へ変換する
    ''' </summary>
    ''' <param name="flg">変換元データ(文字列)</param>
    ''' <returns>変換後データ(ブーリアン型)</returns>
    ''' <remarks>文字列をブーリアン型へ変換する</remarks>
    Private Function getBoolean(ByVal flg As String) As Boolean
        Try
            ' Only the exact string "1" counts as true; "true", "0", empty and Nothing all give
            ' False.
            If (flg = "1") Then
                Return (True)
            End If
            Return (False)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' ブーリアン型を文字列へ変換する
    ''' </summary>
    ''' <param name="flg">変換元データ(ブーリアン型)</param>
    ''' <returns>変換後データ(文字列)</returns>
    ''' <remarks>ブーリアン型を文字列へ変換する</remarks>
    Private Function getString(ByVal flg As Boolean) As String
        Try
            If (flg = True) Then
                Return ("1")
            End If
            Return ("0")
        Catch ex As Exception
            Return ("0")
        End Try
    End Function

    ''' <summary>
    ''' 対象ファイル一覧を配列へ格納する
    ''' </summary>
    Private Function getFileArray(ByVal pass As String, ByRef array As System.Collections.ArrayList) As Boolean
        Try
            If (Me.html.Checked = True) Then
                ' The check box's own Text is used as the search pattern, so its caption must be a
                ' wildcard such as *.html.
                array.AddRange(System.IO.Directory.GetFiles( _
                                   pass, _
                                   Me.html.Text, _
                                   System.IO.SearchOption.AllDirectories _
                                   ))
            End If
            ' Directory.GetFiles treats a three-letter extension pattern such as "*.htm" as also
            ' matching longer extensions like ".html", so only names that end in the pattern itself
            ' are kept, and with both boxes checked no page is listed twice.
            If (Me.htm.Checked = True) Then
                array.AddRange(System.Array.FindAll(System.IO.Directory.GetFiles( _
                                  pass, _
                                  Me.htm.Text, _
                                  System.IO.SearchOption.AllDirectories _
                                  ), Function(f) LCase(f) Like LCase(Me.htm.Text)))
            End If
            If (Me.pdf.Checked = True) Then
                ' The pdf pattern is used unfiltered; all three lists are appended to the caller's
                ' ArrayList in html, htm, pdf order.
                array.AddRange(System.IO.Directory.GetFiles( _
                                   pass, _
                                   Me.pdf.Text, _
                                   System.IO.SearchOption.AllDirectories _
                                   ))
            End If
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' 除外対象ファイルかどうかチェックする
    ''' </summary>
    ''' <param name="file">ファイル名</param>
    ''' <returns>成否（true:除外対象,false:除外対象外）</returns>
    ''' <remarks>除外対象ファイルをサイトマップ除外させる</remarks>
    Private Function getException(ByVal file As String) As Boolean
        Try
            ' An empty exclusion box excludes nothing.
            If (Me.Exception.Text = Nothing) Then
                Return (False)
            End If
            ' Entries are compared with the bare file name exactly as typed, so a space after a
            ' comma becomes part of the name and will not match.
            Dim checkfiles As String() = Split(Me.Exception.Text, ",")
            For Each checkfile As String In checkfiles
                If checkfile = IO.Path.GetFileName(file) Then
                    Return (True)
                End If
            Next
            Return (False)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' パスを変換する
    ''' </summary>
    ''' <remarks>WEBアドレスとフォルダパスの末尾にパス記号を加える</remarks>
    Private Sub setpass()
        ' A trailing slash is needed on the address so that replacing the folder prefix, which
        ' ends in a separator, gives a correctly joined URL.
        If Not Strings.Right(Me.WEBAddress.Text, 1) = "/" Then
            Me.WEBAddress.Text = Me.WEBAddress.Text & "/"
        End If
        If Not Strings.Right(Me.FolderPass.Text, 1) = IO.Path.DirectorySeparatorChar Then
            Me.FolderPass.Text = Me.FolderPass.Text & IO.Path.DirectorySeparatorChar
        End If
        ' Empty folder text becomes "" again rather than a lone separator.
        If Me.FolderPass.Text = IO.Path.DirectorySeparatorChar Then
            Me.FolderPass.Text = ""
        End If
        If Me.WEBAddress.Text = "/" Then
            Me.WEBAddress.Text = "http://"
        End If
    End Sub

End Class
