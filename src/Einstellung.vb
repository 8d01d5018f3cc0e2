''' <summary>
''' The program's settings.
''' </summary>
Public Class Einstellung
    ''' <summary>Folder of ZugFerdError.txt; starts as the program's own folder.</summary>
    Public ApplicationPath As String = My.Application.Info.DirectoryPath
End Class
