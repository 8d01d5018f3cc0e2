''' <summary>
''' Both fields start as Nothing and must be assigned before first use.
''' </summary>
Module Globals
    Public cEinst As Einstellung 'Module-Level Variable -> ist Global verfügbar
    Public cAktionen As Aktionen
End Module
