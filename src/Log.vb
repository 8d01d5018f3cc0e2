' Appends a timestamped error entry to a text file in the application path, first moving the file
' to a dated backup once it grows past 2 MB, and ignores any failure while logging.
Imports System.IO

Module Log

    Public Sub WriteErrorLog(ByVal ErrorMessage As String)

        Try
            Dim strErrorFile As String = Globals.cEinst.ApplicationPath + "\" + "ZugFerdError.txt"
            If strErrorFile <> "" Then
                Dim fiFileInfo As New FileInfo(strErrorFile)
                If fiFileInfo.Exists Then
                    ' The limit is 2 MB. Rotation happens before writing, so the current message
                    ' starts a fresh file.
                    If fiFileInfo.Length > 2097152 Then
                        Dim strBackupFile As String = fiFileInfo.DirectoryName + "\" + Format(Now, "yyyy-MM-dd") + "_" + fiFileInfo.Name
                        Dim iBackup As Integer = 1
                        ' The first backup name has no counter. If it already exists, numbering
                        ' starts at 2, giving names like yyyy-MM-dd_2_ZugFerdError.txt.
                        Do While File.Exists(strBackupFile)
                            iBackup += 1
                            strBackupFile = fiFileInfo.DirectoryName + "\" + Format(Now, "yyyy-MM-dd") + "_" + CStr(iBackup) + "_" + fiFileInfo.Name
                        Loop
                        fiFileInfo.MoveTo(strBackupFile)
                    End If
                End If
                Dim oFile As New FileStream(strErrorFile,
                                                    FileMode.OpenOrCreate,
                                                    FileAccess.Write)
                Dim OutStream As New StreamWriter(oFile)
                ' OpenOrCreate keeps existing content, so seeking to the end makes each write
                ' append.
                OutStream.BaseStream.Seek(0, SeekOrigin.End)
                OutStream.WriteLine()
                OutStream.Write(Now)
                ' Each entry ends with a dashed separator line, and the next entry's leading
                ' WriteLine moves past it.
                OutStream.Write(" " + ErrorMessage + vbCrLf + "---------------------------------------------------------------------------------------------------------------------------------")
                OutStream.Close()
                oFile.Close()
            End If
        Catch ex As Exception
            'Fehler beim Schreiben ignorieren
        End Try

    End Sub

End Module
