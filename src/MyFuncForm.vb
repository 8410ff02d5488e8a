''' <summary>
''' Wraps WinForms open, save and folder dialogs, tree-node flattening and message boxes behind
''' calls that return the chosen path, a node list or a Boolean. The dialog and tree helpers return
''' Nothing both when the user cancels and when an exception occurs. On an exception they first
''' write an "Exception,&lt;type&gt;.&lt;method&gt;,&lt;message&gt;" row through MyFunc.CreateLog,
''' which lands in the dated log beside the executable. The message box helpers log nothing and map
''' any failure to False.
''' </summary>
Public Class MyFuncForm

    'ファイルダイアログ
    Public Function OpenFileDialog(ByVal Description As String, ByVal FileName As String, ByVal Filter As String, Optional ByVal Folder As String = "C:\") As String
        Try
            Dim Dialog As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()

            Dialog.FileName = FileName
            Dialog.InitialDirectory = Folder
            Dialog.Filter = Filter
            ' FilterIndex is 1-based, so 2 preselects the second filter pair: with
            ' "Text|*.txt|All|*.*" the dialog opens on All.
            Dialog.FilterIndex = 2
            Dialog.Title = Description
            ' RestoreDirectory puts the process's current directory back after the dialog closes,
            ' so relative paths used elsewhere keep resolving as before.
            Dialog.RestoreDirectory = True
            ' With CheckFileExists the dialog will not accept a name that does not exist, so a
            ' returned path pointed at an existing file when it was chosen.
            Dialog.CheckFileExists = True
            Dialog.CheckPathExists = True

            Dim FolderFiles As String = Nothing

            If Dialog.ShowDialog() = DialogResult.OK Then
                FolderFiles = Dialog.FileName
            End If

            Return FolderFiles

        Catch ex As Exception
            Dim logFunc As New MyFunc
            logFunc.CreateLog("Exception," & Me.GetType.ToString & ".OpenFileDialog," & ex.Message)
            Return Nothing
        End Try
    End Function
    'セーブダイアログ
    Public Function SaveFileDialog(ByVal Description As String, ByVal FileName As String, ByVal Filter As String) As String
        Try
            Dim Dialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
            Dialog.FileName = FileName
            ' The save dialog always starts on the user's desktop; unlike OpenFileDialog it takes
            ' no folder argument.
            Dialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Dialog.Filter = Filter
            Dialog.FilterIndex = 2
            Dialog.Title = Description
            Dialog.RestoreDirectory = True
            ' OverwritePrompt only asks for confirmation when an existing file is chosen. Writing
            ' the file is left to the caller.
            Dialog.OverwritePrompt = True
            Dialog.CheckPathExists = True

            Dim SaveFiles As String = Nothing

            If Dialog.ShowDialog() = DialogResult.OK Then
                SaveFiles = Dialog.FileName
            End If

            Return SaveFiles

        Catch ex As Exception
            Dim logFunc As New MyFunc
            logFunc.CreateLog("Exception," & Me.GetType.ToString & ".SaveFileDialog," & ex.Message)
            Return Nothing
        End Try
    End Function
    'フォルダダイアログ
    Public Function BrowseFolder(ByVal Description As String, ByVal FolderName As String, ByVal Frm As Form) As String
        Try
            Dim Dialog As New FolderBrowserDialog()

            Dialog.Description = Description
            ' Browsing is rooted at the desktop, and FolderName is preselected when it lies under
            ' that root. Passing Frm to ShowDialog makes the dialog modal to that form.
            Dialog.RootFolder = Environment.SpecialFolder.Desktop
            Dialog.SelectedPath = FolderName
            Dialog.ShowNewFolderButton = True

            Dim Folder As String = Nothing

            If Dialog.ShowDialog(Frm) = DialogResult.OK Then
                Folder = Dialog.SelectedPath
            End If

            Return Folder

        Catch ex As Exception
            Dim logFunc As New MyFunc
            logFunc.CreateLog("Exception," & Me.GetType.ToString & ".BrowseFolder," & ex.Message)
            Return Nothing
        End Try
    End Function
    'ツリーノードの取り出し
    Public Function GetNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        Try
            Dim nodelist As New ArrayList
            ' Nodes are listed in preorder, each node before its children: A with children B and
            ' C, followed by D, gives A, B, C, D.
            For Each n As TreeNode In Nodes
                nodelist.Add(n)

                If n.GetNodeCount(False) > 0 Then
                    nodelist.AddRange(GetNodes(n.Nodes))
                End If
            Next
            Return nodelist

        Catch ex As Exception
            Dim logFunc As New MyFunc
            logFunc.CreateLog("Exception," & Me.GetType.ToString & ".GetNodes," & ex.Message)
            Return Nothing
        End Try
    End Function
    'メッセージボックス機能 情報 Ｏｋ
    Public Function MessageInfo(ByVal Message As String) As Boolean
        Try
            ' The caption is always "メッセージ". True is returned once the user dismisses the box, and
            ' False only when Show throws.
            MessageBox.Show(Message, "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'メッセージボックス機能 警告 Ｏｋ
    Public Function MessageWarning(ByVal Message As String) As Boolean
        Try
            MessageBox.Show(Message, "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'メッセージボックス機能 エラー Ｏｋ
    Public Function MessageError(ByVal Message As String) As Boolean
        Try
            MessageBox.Show(Message, "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    'メッセージボックス機能 確認 ＹｅｓＮｏ
    Public Function MessageQuestion(ByVal Message As String) As Boolean
        Try
            ' Yes gives True. No and any failure both give False, so a caller cannot tell them
            ' apart.
            If MessageBox.Show(Message, "メッセージ", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
