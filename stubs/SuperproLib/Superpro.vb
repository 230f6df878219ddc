' Stand-in for the hardware key's library and driver (a device, not rebuilt here). The keys
' plugged in are the lines of the file named by the environment variable SUPERPRO_KEYS, one key a
' line: its developer ID in hex, then the words it holds as address=value, e.g. "A00A 8=3 54=0".
' A word not listed reads 0; a write stores the word back into the file. Without the variable the
' driver counts as missing.
Public Class Superpro
    Private Const SUCCESS As Integer = 0
    Private Const DRIVER_MISSING As Integer = 1
    Private Const NO_UNIT As Integer = 2
    Private Const NOT_FORMATTED As Integer = 3

    Public Shared packet As Byte()

    Private Shared keyFile As String
    Private Shared keys As New List(Of String())
    Private Shared devId As String
    Private Shared unit As Integer = -1

    Public Shared Function RNBOsproFormatPacket(ByRef packet As Byte(), ByVal size As Integer) As Integer
        packet = New Byte(size - 1) {}
        unit = -1
        Return SUCCESS
    End Function

    Public Shared Function RNBOsproInitialize(ByVal packet As Byte()) As Integer
        If packet Is Nothing Then Return NOT_FORMATTED
        keyFile = Environment.GetEnvironmentVariable("SUPERPRO_KEYS")
        If String.IsNullOrEmpty(keyFile) Then Return DRIVER_MISSING
        keys.Clear()
        If File.Exists(keyFile) Then
            For Each line In File.ReadAllLines(keyFile)
                If line.Trim() <> "" Then keys.Add(line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
            Next
        End If
        Return SUCCESS
    End Function

    Public Shared Function RNBOsproSetContactServer(ByVal packet As Byte(), ByVal server As String) As Integer
        Return If(packet Is Nothing, NOT_FORMATTED, SUCCESS)
    End Function

    Public Shared Function RNBOsproFindFirstUnit(ByVal packet As Byte(), ByVal developerId As Integer) As Integer
        devId = developerId.ToString("X4")
        unit = -1
        Return RNBOsproFindNextUnit(packet)
    End Function

    Public Shared Function RNBOsproFindNextUnit(ByVal packet As Byte()) As Integer
        If packet Is Nothing OrElse keyFile Is Nothing Then Return NOT_FORMATTED
        For i = unit + 1 To keys.Count - 1
            If String.Equals(keys(i)(0), devId, StringComparison.OrdinalIgnoreCase) Then
                unit = i
                Return SUCCESS
            End If
        Next
        Return NO_UNIT
    End Function

    Public Shared Function RNBOsproRead(ByVal packet As Byte(), ByVal address As Integer, ByRef data As Integer) As Integer
        If unit < 0 Then Return NO_UNIT
        data = 0
        Dim word = keys(unit).FirstOrDefault(Function(w) w.StartsWith(address & "="))
        If word IsNot Nothing Then data = CInt(word.Substring(word.IndexOf("="c) + 1))
        Return SUCCESS
    End Function

    Public Shared Function RNBOsproWrite(ByVal packet As Byte(), ByVal writePassword As Integer, ByVal address As Integer, ByVal data As Integer, ByVal accessCode As Integer) As Integer
        If unit < 0 Then Return NO_UNIT
        Dim words = keys(unit).Where(Function(w) Not w.StartsWith(address & "=")).ToList()
        words.Add(address & "=" & data)
        keys(unit) = words.ToArray()
        File.WriteAllLines(keyFile, keys.Select(Function(k) String.Join(" ", k)))
        Return SUCCESS
    End Function
End Class
