''' <summary>
''' Power-of-two container enumeration flags, combinable with Or, and three log severity levels.
''' </summary>
Public Enum tagOLECONTF As Integer
    OLECONTF_EMBEDDINGS = 1
    OLECONTF_LINKS = 2
    OLECONTF_OTHERS = 4
    OLECONTF_ONLYUSER = 8
    OLECONTF_ONLYIFRUNNING = 16
End Enum
Public Enum LogType
    Informational = 0
    Warning
    [Error]
End Enum
