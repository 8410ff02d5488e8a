' Gathers file, folder, text, logging, process, network and registry helpers. Most are thin
' wrappers over System.IO and the framework that turn exceptions into False or Nothing instead of
' letting them reach the caller. Text is read and written in code page 932, and the byte helpers
' count lengths in Shift_JIS. Logging runs from CreateLog, which picks a dated CSV path through
' AppPath or ParentFolder, to SaveTextFile, which creates the folder and retries the append on
' IOException. The byte-splitting helpers share the instance field byteStart: MidB advances it on
' every call and PartitionStringB resets it to 1, so one instance should run only one byte split
' at a time.
Imports System.IO
Imports System.IO.Directory
Imports System.Text
Imports System.Net
Imports System.Net.Sockets

Public Class MyFunc

    '開放処理
    Public Sub Close()
        Me.Finalize()
    End Sub
    '拡張子変更
    Public Function ChangeExtension(ByVal FileName As String, _
        ByVal NewExtension As String) As String
        ' Path.ChangeExtension swaps only the last extension, so "a.b.txt" with "csv" gives
        ' "a.b.csv"; passing Nothing as NewExtension removes the extension.
        Return System.IO.Path.ChangeExtension(FileName, NewExtension)
    End Function
    '拡張子取得
    Public Function GetFileExtension(ByVal FileName As String) As String
        ' The extension comes back with its leading dot, for example ".csv" for "C:\data\a.csv".
        Return System.IO.Path.GetExtension(FileName)
    End Function
    'ファイル名取得
    Public Function GetFileName(ByVal FileName As String) As String
        Return System.IO.Path.GetFileName(FileName)
    End Function
    '拡張子無しファイル名
    Public Function GetFileNameWithoutExtension(ByVal FileName As String) As String
        Return System.IO.Path.GetFileNameWithoutExtension(FileName)
    End Function
    'ファイル属性取得
    Public Function GetFileAttributes(ByVal FileName As String) As Boolean
        ' Only the ReadOnly flag is tested. The And mask isolates that bit from others such as
        ' Hidden or Archive. File.GetAttributes throws on a missing file, and nothing here catches
        ' it.
        If (File.GetAttributes(FileName) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            Return True
        Else
            Return False
        End If
    End Function
    'ファイル作成日時
    Public Function GetCreationTime(ByVal FileName As String) As DateTime
        Return File.GetCreationTime(FileName)
    End Function
    '書き込み日時
    Public Function GetLastWriteTime(ByVal FileName As String) As DateTime
        Return File.GetLastWriteTime(FileName)
    End Function
    '最終アクセス日時
    Public Function GetLastAccessTime(ByVal FileName As String) As DateTime
        Return File.GetLastAccessTime(FileName)
    End Function
    '読み取り専用属性へ
    Public Function SetAttributes(ByVal FileName As String) As Boolean
        ' Or adds ReadOnly while keeping every existing attribute, and reading the attributes back
        ' confirms that the flag took effect. Exceptions propagate to the caller.
        File.SetAttributes(FileName, _
            File.GetAttributes(FileName) Or FileAttributes.ReadOnly)
        If (File.GetAttributes(FileName) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            Return True
        Else
            Return False
        End If
    End Function
    '削除 Ｏｋ
    Public Function FileDelete(ByVal FileName As String) As Boolean
        Try
            ' File.Delete does not throw for a file that does not exist, so a missing file also
            ' yields True; a locked file, denied access or a bad path yields False.
            File.Delete(FileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '移動（変名）　Ｏｋ
    Public Function FileMove(ByVal FileName As String, ByVal Fname As String) As Boolean
        Try
            ' File.Move fails when Fname already exists, so renaming onto an existing name returns
            ' False instead of replacing that file.
            File.Move(FileName, Fname)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    'コピー 同じならば上書き Ｏｋ
    Public Function FileCopy(ByVal FileName As String, ByVal Fname As String) As Boolean
        Try
            ' Passing True as the overwrite argument replaces an existing destination file instead
            ' of failing.
            File.Copy(FileName, Fname, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '作成　Ｏｋ
    Public Function CreateText(ByVal FileName As String) As Boolean
        Try
            ' CreateText replaces an existing file with an empty one, and closing at once releases
            ' the handle so later writers can open the file.
            File.CreateText(FileName).Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '存在チェック Ｏｋ
    Public Function FileExists(ByVal FileName As String) As Boolean
        If File.Exists(FileName) Then
            Return True
        Else
            Return False
        End If
    End Function
    'ファイルの一覧を取得　Ｏｋ
    Public Sub GetFiles(ByVal FolderName As String, ByVal SearchPattern As String, _
        ByVal SearchMode As Integer, ByRef Files As ArrayList)
        ' An exception while listing this folder ends the work for this folder only, silently,
        ' because each recursive call has its own Try; paths already added stay in Files.
        Try
            ' Any path containing "System Volume Information" is skipped, together with everything
            ' below it.
            If InStr(FolderName, "System Volume Information") <> 0 Then
                Exit Sub
            End If

            ' This folder's files are appended before any recursion, so results come parent first,
            ' folder by folder. Files is appended to and never cleared, so the caller must pass an
            ' existing list.
            Dim Fname As String() = System.IO.Directory.GetFiles(FolderName, SearchPattern)
            Files.AddRange(Fname)

            ' SearchMode 0 lists only FolderName itself; any other value descends into every
            ' subfolder, and the recursive calls always pass 1.
            If SearchMode = 0 Then
                Exit Sub
            End If

            Dim Ffold As String() = System.IO.Directory.GetDirectories(FolderName)

            For Each Ffolder As String In Ffold
                If InStr(Ffolder, "System Volume Information") <> 0 Then
                    Continue For
                End If

                '再帰
                GetFiles(Ffolder, SearchPattern, 1, Files)
            Next

        Catch ex As Exception
        End Try
    End Sub
    '名称のみの配列作成
    Public Function DeleteFilePath(ByVal Files As ArrayList, ByVal FileName As ArrayList) As Boolean
        Try
            Dim Ff As String

            ' Each full path is reduced to its file name and appended to FileName, which keeps its
            ' earlier entries; "C:\a\b.txt" becomes "b.txt". A non-string entry makes the cast
            ' fail, and the method returns False with earlier names already added.
            For Each Ff In Files
                Ff = GetFileName(Ff)
                FileName.Add(Ff)
            Next

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'ファイル名とフォルダパスからファイルパス取得
    Public Function GetFilePath(ByVal FileName As String, ByVal FolderPath As String) As String
        Try
            Dim Files As New ArrayList
            ' FolderPath is relative to the application folder, and the search covers only that
            ' folder (mode 0). The first exact name match is returned. A missing folder yields an
            ' empty list and therefore Nothing.
            Dim AddFolder As String = AppPath() & "\" & FolderPath

            GetFiles(AddFolder, "*.*", 0, Files)

            For Each File As String In Files
                If System.IO.Path.GetFileName(File) = FileName Then
                    Return File
                End If
            Next

            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    'ファイル内容　Ｏｋ
    Public Function GetTextStream(ByVal FilePath As String) As String
        ' The whole file is read as code page 932. Unlike most helpers here there is no Try, so a
        ' missing or locked file throws to the caller.
        Dim TextStream As StreamReader = New StreamReader(FilePath, Encoding.GetEncoding(932))
        Dim Stream As String = TextStream.ReadToEnd()
        TextStream.Close()

        Return Stream
    End Function
    'テキストファイル生成 Ｏｋ
    Public Function CreateTextFile(ByVal FilePath As String, ByVal Stream As String) As Boolean
        Try
            ' Missing parent folders are created first, so writing into a new folder path
            ' succeeds.
            Dim DirPath As String = GetDirectoryName(FilePath)
            If FolderExists(DirPath) = False Then
                System.IO.Directory.CreateDirectory(DirPath)
            End If

            ' False turns off append mode, so any existing file is replaced. Write adds no
            ' trailing newline, unlike SaveTextFile.
            Dim Text As StreamWriter = New StreamWriter(FilePath, False, Encoding.GetEncoding(932))
            Text.Write(Stream)
            Text.Close()

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'テキストファイル保存 Ｏｋ
    Public Function SaveTextFile(ByVal FilePath As String, ByVal Stream As String) As Boolean
        Try
            Dim DirPath As String = GetDirectoryName(FilePath)
            If FolderExists(DirPath) = False Then
                System.IO.Directory.CreateDirectory(DirPath)
            End If

            ' Cnt counts failed attempts. Each of the first 30 IOExceptions sleeps 1000 ms, and
            ' the 31st is rethrown and turned into False by the outer Catch, so a locked file is
            ' waited on for about 30 seconds. Other exception types skip the retry and return
            ' False at once.
            Dim Cnt As Integer = 0

            'ファイルアクセスできない時は1秒ウェイト後、３０秒間繰り返す
            Do

                Try
                    ' True opens in append mode, and WriteLine ends each record with a newline, so
                    ' each call adds exactly one line, as the log rows need.
                    Dim Text As StreamWriter = New StreamWriter(FilePath, True, Encoding.GetEncoding(932))
                    Text.WriteLine(Stream)
                    Text.Close()
                    Exit Do

                Catch ex As IOException
                    Cnt = Cnt + 1

                    If Cnt > 30 Then Throw ex
                    System.Threading.Thread.Sleep(1000)
                End Try
            Loop

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'ログ保存　Ｏｋ
    Public Function CreateLog(ByVal Stream As String, Optional ByVal PagePath As String = Nothing) As Boolean
        Try
            Dim LogPath As String = Nothing

            If PagePath = Nothing Then
                ' One log file per day. The culture-dependent short date has its slashes removed,
                ' so a "yyyy/MM/dd" format gives Log_yyyyMMdd.csv inside the Log folder beside the
                ' executable. An empty PagePath also takes this branch, because VB's = treats an
                ' empty string as equal to Nothing.
                LogPath = AppPath("Log\Log_" & Replace(Today.ToShortDateString, "/", "") & ".csv")
            Else
                ' ParentFolder combines with the parent of PagePath, so a PagePath of
                ' C:\app\pages\x puts the log at C:\app\pages\Log\Log_yyyyMMdd.csv.
                LogPath = ParentFolder(PagePath, "Log\Log_" & Replace(Today.ToShortDateString, "/", "") & ".csv")
            End If

            ' The timestamp goes after the first comma-separated field: "Exception,Cls.M,msg"
            ' becomes "Exception,<now>,Cls.M,msg". A Stream without commas gets the timestamp
            ' appended after a comma.
            Dim Str As String = Split(Stream, ",")(0)
            Stream = Replace(Stream, Str, Str & "," & DateTime.Now.ToString)

            If SaveTextFile(LogPath, Stream) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    'アプリケーションパス　Ｏｋ
    Public Function AppPath(Optional ByVal File As String = Nothing) As String
        If File Is Nothing Then
            ' This is the folder of the assembly that contains MyFunc, which can differ from the
            ' process's current directory. Path.Combine returns File unchanged when File is
            ' already a rooted path.
            Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Else
            Return Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), File)
        End If
    End Function
    'ウインドウズディレクトリ　Ｏｋ
    Public Function WindowsDir() As String
        ' Reads the windir environment variable, which is Nothing if the variable is not set.
        Return System.Environment.GetEnvironmentVariable("windir")
    End Function
    'システムディレクトリ　Ｏｋ
    Public Function SystemDir() As String
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.System)
    End Function
    '親フォルダパス取得
    Public Function GetDirectoryName(ByVal fileName As String) As String
        Return Path.GetDirectoryName(fileName)
    End Function
    'パスのルート取得
    Public Function GetPathRoot(ByVal fileName As String) As String
        Return Path.GetPathRoot(fileName)
    End Function
    'フォルダの存在チェック　Ｏｋ
    Public Function FolderExists(ByVal dirPath As String) As Boolean
        ' Exists resolves to Directory.Exists through the Imports of System.IO.Directory, so a
        ' path that names a file returns False.
        If Exists(dirPath) Then
            Return True
        Else
            Return False
        End If
    End Function
    'サブフォルダ一覧を取得 Ｏｋ
    Public Sub GetFolders(ByVal dirPath As String, ByRef subFolders As ArrayList)
        Try
            Dim fold As String
            ' The traversal is depth-first preorder: each folder is added just before its own
            ' subfolders. An access failure ends only the level where it happens, silently, and
            ' keeps the folders already collected.
            Dim folds As String() = GetDirectories(dirPath)

            For Each fold In folds
                subFolders.Add(fold)
                GetFolders(fold, subFolders)
            Next

        Catch ex As Exception
        End Try
    End Sub
    'フォルダのサイズ 0 を返す場合、フォルダアクセス許可無し
    Public Function GetFolderSize(ByVal dirInfo As System.IO.DirectoryInfo) As Long
        ' Adds up all file lengths in bytes, recursively. A failure inside a subfolder makes only
        ' that subfolder count as 0, while a failure at the top level discards the partial sum and
        ' returns 0.
        Try
            Dim foldSize As Long = 0
            Dim fls As System.IO.FileInfo
            For Each fls In dirInfo.GetFiles()
                foldSize += fls.Length
            Next
            'フォルダを再帰的に処理
            Dim fods As System.IO.DirectoryInfo
            For Each fods In dirInfo.GetDirectories()
                foldSize += GetFolderSize(fods)
            Next
            Return foldSize

        Catch ex As Exception
            Return 0
        End Try
    End Function
    '親フォルダまたは親フォルダのFileファイルのパス取得
    Public Function ParentFolder(ByVal Path As String, Optional ByVal File As String = Nothing) As String
        If File Is Nothing Then
            ' GetParent of "C:\a\b.txt" gives "C:\a". For a root path it returns Nothing, and
            ' ToString then throws, which nothing here catches.
            Return System.IO.Directory.GetParent(Path).ToString
        Else
            Return System.IO.Path.Combine(System.IO.Directory.GetParent(Path).ToString, File)
        End If
    End Function
    ''' <summary>
    ''' Builds a command line that runs the script under CScript.exe with the path in double quotes,
    ''' so C:\s\a b.vbs stays one argument: CScript.exe "C:\s\a b.vbs".
    ''' </summary>
    Public Function CScriptString(ByVal ScriptPath As String) As String
        Try
            Dim Stream As String = "CScript.exe "
            Stream &= ControlChars.Quote
            Stream &= ScriptPath
            Stream &= ControlChars.Quote

            Return Stream
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '文字数分割　Ｏｋ
    Public Function PartitionString(ByVal Stream As String, ByVal StringS As Integer, ByVal Lap As String) As String
        Try
            Dim Sb As New StringBuilder
            Dim SL, DivN As Integer

            ' For length 10 and StringS 4, DivN is 2 and the loop runs for SL 1 to 2, emitting
            ' "abcd", CRLF, Lap, "efgh", CRLF, Lap. The loop leaves SL at 3, so the tail "ij"
            ' comes from offset 8. An exact multiple ends with CRLF plus Lap and an empty tail. A
            ' StringS of 0 throws in DivRem, and the input is returned unchanged.
            If Stream.Length > StringS Then
                Math.DivRem(Stream.Length, StringS, DivN)

                For SL = 1 To (Stream.Length - DivN) / StringS
                    Sb.Append(Stream.Substring(SL * StringS - StringS, StringS)).Append(vbCrLf).Append(Lap)
                Next

                Sb.Append(Stream.Substring(SL * StringS - StringS))

            Else
                Sb.Append(Stream)
            End If

            Return Sb.ToString()

        Catch ex As Exception
            Return Stream
        End Try
    End Function
    'バイト数分割 Ｏｋ
    Public Function PartitionStringB(ByVal Stream As String, ByVal ByteS As Integer, ByVal Lap As String) As String
        Try
            Dim Sb As New StringBuilder
            Dim SL, DivN As Integer

            ' The byte version resets byteStart to 1 and lets each MidB call read ByteS bytes from
            ' byteStart and advance it. The final MidB with size 0 takes all remaining bytes. For
            ' 10 ASCII bytes and ByteS 4 the result is two 4-byte pieces, each followed by CRLF
            ' and Lap, then the last 2 bytes.
            If LenB(Stream) > ByteS Then
                Math.DivRem(LenB(Stream), ByteS, DivN)
                byteStart = 1

                For SL = 1 To (LenB(Stream) - DivN) / ByteS
                    Sb.Append(MidB(Stream, byteStart, ByteS)).Append(vbCrLf).Append(Lap)
                Next

                Sb.Append(MidB(Stream, byteStart, 0))
            Else
                Sb.Append(Stream)
            End If

            Return Sb.ToString()

        Catch ex As Exception
            Return Stream
        End Try
    End Function

    ''' <summary>
    ''' Counts Shift_JIS bytes: one per ASCII character and two per full-width Japanese character,
    ''' so "aあ" gives 3.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Return enc.GetByteCount(stTarget)
    End Function

    Public Function LeftB(stTarget As String, iByteSize As Integer) As String
        ' Delegates to MidB from position 1, so it also moves the shared byteStart.
        Return MidB(stTarget, 1, iByteSize)
    End Function

    Public Shared Function RightB(stTarget As String, iByteSize As Integer) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim stBuf As Byte() = enc.GetBytes(stTarget)

        ' The last iByteSize bytes are decoded without touching byteStart. An iByteSize larger
        ' than the byte length makes GetString throw ArgumentOutOfRangeException.
        Return enc.GetString(stBuf, stBuf.Length - iByteSize, iByteSize)
    End Function

    Public Function MidB(stTarget As String, iStart As Integer, Optional ByVal iByteSize As Integer = 0) As String
        Dim enc As System.Text.Encoding
        Dim stBuf As Byte()
        Dim stGetString As String
        Dim stLen As Integer

        ' Both Nothing and an empty string return Nothing, because = compares them as equal.
        If stTarget = Nothing Then
            Return Nothing
        End If

        ' stLen is the number of bytes left from the 1-based iStart to the end: 10 bytes with
        ' iStart 4 leave 7. An iByteSize of 0 or one past this count is clipped to it.
        stLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget) - iStart + 1

        ' iByteSizeが省略された場合は残りすべて
        If iByteSize = 0 OrElse iByteSize > stLen Then
            iByteSize = stLen
        End If

        ' 戻り文字列バイト数分のメモリを確保する
        enc = System.Text.Encoding.GetEncoding("Shift-JIS")
        ' The buffer holds exactly iByteSize bytes. The copy starts at iStart - 1 to turn the
        ' 1-based position into a 0-based array index.
        stBuf = CType(Array.CreateInstance(GetType(Byte), iByteSize), Byte())

        ' 取り出し
        Array.Copy(enc.GetBytes(stTarget), iStart - 1, stBuf, 0, iByteSize)

        ' Byte配列を文字列に変換して返す
        stGetString = enc.GetString(stBuf)

        ' 全角の2バイト目を取り出していた場合は全角分を捨てる
        Dim size As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stGetString) - iStart + 1
        ' When the last decoded character has code 0, or the re-encoded byte count is one more
        ' than iByteSize, the last character is dropped and byteStart advances by iByteSize - 1,
        ' so the next call starts on the dropped byte. Otherwise byteStart advances by the full
        ' iByteSize.
        If (Asc(Right(stGetString, 1)) = 0) Then
            byteStart = byteStart + iByteSize - 1

            Return stGetString.Substring(0, stGetString.Length - 1)
        ElseIf (iByteSize = size - 1) Then
            byteStart = byteStart + iByteSize - 1

            Return stGetString.Substring(0, stGetString.Length - 1)
        End If
        byteStart = byteStart + iByteSize

        Return stGetString
    End Function

    ''' <summary>
    ''' A 1-based byte position shared by MidB, LeftB and PartitionStringB. MidB only advances it;
    ''' PartitionStringB alone resets it to 1.
    ''' </summary>
    Private byteStart As Integer = 1

    ''' <summary>
    ''' Cuts the text into chunks of n characters: 600 characters with n 255 give 255, 255 and 90.
    ''' For 510 characters the second cut leaves an empty string, which = treats as Nothing, so no
    ''' empty chunk is added. A Nothing stream throws on Length.
    ''' </summary>
    Public Function SplitStream(ByVal stream As String, Optional ByVal n As Integer = 255) As ArrayList
        Dim ar As New ArrayList()

        Do
            If stream.Length >= n Then
                ar.Add(stream.Substring(0, n))
                stream = stream.Substring(n, Len(stream) - n)
            Else
                ar.Add(stream.Substring(0, stream.Length))
                stream = Nothing
            End If
        Loop Until (stream = Nothing)

        Return ar
    End Function


    'コマンドの実行　Ｏｋ
    Public Function Command(ByVal batchFile As String, Optional ByVal WaitFlg As Integer = 0) As Boolean
        Try
            Dim p As System.Diagnostics.Process
            Dim s As New System.Diagnostics.ProcessStartInfo
            ' バックグラウンドでcmd.exeを実行
            s.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
            ' 標準入力からの入力を受け付けない
            s.RedirectStandardInput = False
            ' 標準出力への出力を受け付ける
            s.RedirectStandardOutput = True
            ' UseShellExecute must be False for standard output to be redirected and for
            ' CreateNoWindow to apply.
            s.UseShellExecute = False
            ' ウィンドウを表示しない
            s.CreateNoWindow = True
            ' コンソール・ウィンドウの開始状態を指定
            s.WindowStyle = ProcessWindowStyle.Hidden

            ' /cはコマンドを実行して終了するオプション
            batchFile = """" + Replace(batchFile, """", "") + """"
            ' Every quote is stripped from batchFile and the whole value is wrapped in a single
            ' pair, so a path with spaces is passed to cmd /c as one command.
            s.Arguments = "/c " + batchFile
            ' True means only that the process started. Its exit code is never read.
            p = System.Diagnostics.Process.Start(s)

            '処理の終わるまで待機
            If WaitFlg = 1 Then
                ' Only WaitFlg 1 waits. Any other value returns right after the start. The output
                ' is read to its end first, or a batch that fills the pipe would never finish.
                p.StandardOutput.ReadToEnd()
                p.WaitForExit()
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    '指定ポートへの接続　Ｏｋ
    Public Function connect(ByVal IpAddr As String, ByVal Port As Integer) As Boolean
        Try
            Using Sock As New TcpClient()
                ' Success means the TCP connection was established, and Using closes it at once. A
                ' refused port, an unresolvable name or a timeout gives False, and the call blocks
                ' until one of these happens.
                Sock.Connect(IpAddr, Port)
            End Using

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'ホスト名 指定無ければローカルホスト　Ｏｋ
    Public Function HostName(Optional ByVal Adr As String = "127.0.0.1") As String
        Try
            ' For an address string GetHostEntry does a reverse lookup. When the name it returns
            ' equals the input, Nothing is returned, so callers never get the address echoed back
            ' as a host name.
            Dim Iph As IPHostEntry = Dns.GetHostEntry(Adr)

            If Iph.HostName = Adr Then
                Return Nothing
            End If

            Return Iph.HostName

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    'コンピュータ名取得　Ｏｋ
    Public Function MachineName() As String
        Try
            ' Environment.MachineName throws InvalidOperationException when the name cannot be
            ' obtained; that case returns Nothing.
            Return Environment.MachineName
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    'レジストリの取得　Ｏｋ
    Public Sub GetRegValue(ByVal BaseKey As String, ByVal ValueName As String, ByRef RetValue As String)
        Try
            Dim PBase As Microsoft.Win32.RegistryKey
            ' Opened read-only under HKEY_LOCAL_MACHINE. Any failure is swallowed and RetValue
            ' keeps the value passed in.
            PBase = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(BaseKey, False)

            ' Every lookup reads ValueName from this key. The subkey loop recurses with the subkey
            ' path appended, so the search covers the whole tree under BaseKey. After a recursive
            ' call returns, the loop goes on to the next subkey, so a later match in another
            ' subtree can overwrite RetValue. An empty value counts as absent because <> Nothing
            ' treats it like Nothing.
            Dim SK As String() = PBase.GetSubKeyNames
            Dim VK As String() = PBase.GetValueNames
            Dim Value As String

            Dim psub As String = Nothing
            Dim pvalue As String = Nothing

            For Each psub In SK
                For Each pvalue In VK
                    Value = PBase.GetValue(ValueName)

                    If Value <> Nothing Then
                        RetValue = Value
                        PBase.Close()
                        Exit Sub
                    End If
                Next

                'ループ処理の実行
                GetRegValue(BaseKey & "\" & psub, ValueName, RetValue)
            Next

            For Each pvalue In VK
                Value = PBase.GetValue(ValueName)

                If Value <> Nothing Then
                    RetValue = Value
                    PBase.Close()
                    Exit Sub
                End If
            Next

            PBase.Close()

            Exit Sub

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rounds half away from zero at Digits decimal places: 1.25 with Digits 1 gives Floor(12.5 +
    ''' 0.5) / 10 = 1.3, and -1.25 gives Ceiling(-12.5 - 0.5) / 10 = -1.3.
    ''' </summary>
    Public Shared Function ToAdjust(ByVal Value As Double, ByVal Digits As Integer) As Double
        Dim num As Double = Math.Pow(10, Digits)
        If (Value > 0) Then
            Return Math.Floor(Value * num + 0.5) / num
        End If
        Return Math.Ceiling(Value * num - 0.5) / num
    End Function

End Class
