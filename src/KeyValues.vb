''' <summary>
''' The key address, the last call's status, the two data words and the developer ID that both
''' forms share across their key calls.
''' </summary>
Module KeyValues
    Public Addr As Integer
    Public StVal As Integer
    Public Data1 As Integer
    Public Data2 As Integer
    Public DevID As Integer
End Module
