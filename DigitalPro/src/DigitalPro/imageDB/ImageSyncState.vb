' Gives image sync two numbered states: Synced as 0 and Write as 1.
Imports System.Data.OleDb
Imports ADODB

Namespace DigitalPro.imageDB
    Enum ImageSyncState
        Synced = 0
        Write = 1
    End Enum

End Namespace
