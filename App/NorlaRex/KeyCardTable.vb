Namespace NorlaRex
''' <summary>
''' The key-card log table that both key-card classes start on.
''' </summary>
Friend Module KeyCardTable
    Friend Const KEY_CARD_LOG_TABLE As String = "DATA_FOLogKeyCard"
End Module
End Namespace
