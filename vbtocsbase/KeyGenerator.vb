' Builds and checks 25-character keys drawn from a fixed alphabet. GenerateKey keeps drawing
' random candidates through GenerateChar until CheckKey accepts one, then FormatKey splits the
' result into five dash-separated groups of five. CheckKey removes dashes and spaces first, so it
' accepts both raw and formatted keys, comparing their checksum with the code field.
Imports System.Security.Cryptography

Public Class KeyGenerator
    Public code As Integer = 829

    ''' <summary>
    ''' 35 symbols, digits then letters without O; this count must stay equal to the modulus used in
    ''' GenerateChar.
    ''' </summary>
    Public chars() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
    "A", "B", "C", "D", "E", "F", "G", "H", "I", _
    "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

    Private Function FormatKey(ByVal key As String) As String
        Return Mid$(key, 1, 5) & "-" & Mid$(key, 6, 5) & "-" & Mid$(key, 11, 5) & "-" & Mid$(key, 16, 5) & "-" & Mid$(key, 21, 5)
    End Function

    Public Function GenerateKey() As String
        Dim gk As String

        Do
            ' Each candidate is drawn independently, so the loop runs as many attempts as it takes
            ' for one to reach the code checksum.
            gk = GenerateKeyCandidate()
        Loop Until CheckKey(gk)

        Return FormatKey(gk)
    End Function

    Private Function GenerateKeyCandidate() As String
        Dim gkc As String = ""

        Dim count As Integer = 1
        Do
            gkc = gkc & GenerateChar()
            count = count + 1
        Loop Until count > 25

        Return gkc
    End Function

    Public Function GenerateChar() As String
        Dim buffer(3) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(buffer)
        End Using
        ' Four random bytes form an unsigned 32-bit value, and reducing it mod 35 gives a chars
        ' index from 0 to 34.
        Dim index As Integer = CInt(BitConverter.ToUInt32(buffer, 0) Mod 35UI)
        Return chars(index)
    End Function

    Public Function CheckKey(ByVal key As String) As Boolean
        Dim c As Char, part As String
        Dim total As Long = 0

        part = key.Replace("-", "")
        part = part.Replace(" ", "")

        Dim i As Integer
        For i = 0 To part.Length - 1
            c = part(i)
            ' Running sum of character codes that drops 1000 whenever it goes above 1000. For
            ' example, a total of 990 plus 90 for Z gives 1080, which becomes 80.
            total = total + Asc(c)
            If total > 1000 Then
                total = total - 1000
            End If
        Next i

        If total = code Then
            Return True
        End If
        Return False
    End Function

End Class
