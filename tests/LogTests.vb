Imports System.IO
Imports Xunit

Public Class LogTests

    ''' <summary>
    ''' Globals.cEinst is shared state, so each test first points ApplicationPath at its own new
    ''' temporary folder before logging.
    ''' </summary>
    Private Function NewLogFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(strFolder)
        Globals.cEinst = New Einstellung With {.ApplicationPath = strFolder}
        Return strFolder
    End Function

    <Fact>
    Public Sub AppendsMessagesInOrder()
        Dim strFile As String = Path.Combine(NewLogFolder(), "ZugFerdError.txt")
        WriteErrorLog("first")
        WriteErrorLog("second")
        Dim strText As String = File.ReadAllText(strFile)
        ' Passes only if both entries exist and "first" comes earlier; if "second" were missing,
        ' IndexOf gives -1 and the upper bound becomes -2, so the check fails.
        Assert.InRange(strText.IndexOf(" first" + vbCrLf + "---"), 0, strText.IndexOf(" second" + vbCrLf + "---") - 1)
    End Sub

    <Fact>
    Public Sub StartsNewFilePast2MB()
        Dim strFolder As String = NewLogFolder()
        Dim strFile As String = Path.Combine(strFolder, "ZugFerdError.txt")
        ' 2097153 characters is one past 2 × 1024 × 1024, so the existing file is just over the 2
        ' MB limit.
        Dim strOld As New String("x"c, 2097153)
        File.WriteAllText(strFile, strOld)
        WriteErrorLog("new")
        ' The oversized content must move unchanged into a backup named with today's date.
        Assert.Equal(strOld, File.ReadAllText(Path.Combine(strFolder, Format(Now, "yyyy-MM-dd") + "_ZugFerdError.txt")))
        Dim strNew As String = File.ReadAllText(strFile)
        Assert.Contains(" new" + vbCrLf, strNew)
        Assert.DoesNotContain("x", strNew)
        ' A second roll-over on the same day keeps the first backup and still writes the entry.
        Dim strAgain As New String("y"c, 2097153)
        File.WriteAllText(strFile, strAgain)
        WriteErrorLog("again")
        Assert.Equal(strOld, File.ReadAllText(Path.Combine(strFolder, Format(Now, "yyyy-MM-dd") + "_ZugFerdError.txt")))
        ' A second backup on the same day gets the "_2_" suffix.
        Assert.Equal(strAgain, File.ReadAllText(Path.Combine(strFolder, Format(Now, "yyyy-MM-dd") + "_2_ZugFerdError.txt")))
        Assert.Contains(" again" + vbCrLf, File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub SwallowsErrorWithoutSettings()
        Globals.cEinst = Nothing
        ' Passes as long as WriteErrorLog raises no exception when the settings are missing.
        WriteErrorLog("lost")
    End Sub

End Class
