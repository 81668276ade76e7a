''' <summary>
''' State shared by the subs of Form1 during one run of Processar.
''' </summary>
Module Globais
    Public Pasta As String
    Public Temp As String
    Public Lsaida As Boolean
    Public aGeral()
End Module
