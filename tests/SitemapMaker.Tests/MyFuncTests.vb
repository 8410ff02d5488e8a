Imports System.IO
Imports System.Threading.Tasks
Imports Microsoft.Win32

''' <summary>
''' These tests do not derive from ProgramTest, so they get no work folder and no Property.xml
''' restore.
''' </summary>
<TestFixture>
Public Class MyFuncTests

    <Test>
    Public Sub PartitionStringBStartsEachCallAndTailAtTheRightByte()
        Dim func As New MyFunc
        ' "abcdefg" is cut every 3 bytes into "abc", "def" and "g", joined with CRLF, and every
        ' piece after the first starts with the ">" separator.
        Dim parts As String = "abc" & vbCrLf & ">def" & vbCrLf & ">g"
        Assert.AreEqual(parts, func.PartitionStringB("abcdefg", 3, ">"))
        ' A second identical call must give the same text, so no byte position may carry over from
        ' the first call.
        Assert.AreEqual(parts, func.PartitionStringB("abcdefg", 3, ">"))
    End Sub

    <Test>
    Public Sub GetRegValueFindsTheValueInTheKeyOrAnySubkey()
        ' A test key under HKLM, with subkeys a and b that hold the values Ina and Inb.
        Dim base As String = "SOFTWARE\SitemapMakerTests"
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(base)
            For Each subkey As String In {"a", "b"}
                key.CreateSubKey(subkey).SetValue("In" & subkey, subkey & " value")
            Next
        End Using
        Dim func As New MyFunc
        Try
            For Each subkey As String In {"a", "b"}
                Dim found As String = Nothing
                ' GetRegValue returns the value through its third, ByRef argument and must find it
                ' even when the value sits only in a subkey.
                func.GetRegValue(base, "In" & subkey, found)
                Assert.AreEqual(subkey & " value", found)
            Next
            ' After Ina is also put on the base key, the base key's value must be returned rather
            ' than subkey a's.
            Registry.LocalMachine.OpenSubKey(base, True).SetValue("Ina", "base value")
            Dim inBase As String = Nothing
            func.GetRegValue(base, "Ina", inBase)
            Assert.AreEqual("base value", inBase)
        Finally
            ' The whole test key tree is deleted even when an assertion fails.
            Registry.LocalMachine.DeleteSubKeyTree(base)
        End Try
    End Sub

    <Test>
    Public Sub CommandWaitsForABatchThatFillsTheOutputPipe()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' cmd.exe is not here: ComSpec points at a shell script that runs the batch given after /c.
        Dim shell As String = Path.Combine(folder, "cmd")
        ' The script passes its second argument, the batch path after /c, to sh.
        File.WriteAllText(shell, "#!/bin/sh" & vbLf & "exec sh ""$2""" & vbLf)
        Process.Start("chmod", "+x " & shell).WaitForExit()
        Dim batch As String = Path.Combine(folder, "big.bat")
        Dim done As String = Path.Combine(folder, "done")
        ' seq 100000 writes about 589 KB of output before the batch touches done, so Command must
        ' keep reading output while it waits, or the batch stalls before the last line.
        File.WriteAllText(batch, "seq 100000" & vbLf & "touch '" & done & "'" & vbLf)
        Dim comSpec As String = Environment.GetEnvironmentVariable("ComSpec")
        Environment.SetEnvironmentVariable("ComSpec", shell)
        Try
            ' Running on a task turns a hang into a failed 30-second wait instead of a stuck test
            ' run; Command must also return True.
            Dim run As Task(Of Boolean) = Task.Run(Function() New MyFunc().Command(batch, 1))
            Assert.IsTrue(run.Wait(30000) AndAlso run.Result)
            Assert.IsTrue(File.Exists(done))
        Finally
            ' ComSpec and the temporary folder are restored even when the run fails.
            Environment.SetEnvironmentVariable("ComSpec", comSpec)
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
