''' <summary>
''' The program's actions; only the type of Globals.cAktionen here.
''' </summary>
Public Class Aktionen
End Class
