' Reads a UTF-8 text file line by line into strRead and returns that array, which also remains in
' the public field. An empty file yields a single element, "null".
Imports System.IO
Imports System.Windows

Public Class [TXTClass]
    Dim sw As StreamWriter
    Dim sr As StreamReader
    Public strRead() As String
    Public Function DuWenBen(Path As String) As String()
        Dim StrIndex As Integer = 0
        strRead = Nothing
        sr = New StreamReader(Path, System.Text.Encoding.UTF8)
        Do While sr.Peek <> -1
            Dim Str_ReadTxt As String = sr.ReadLine
            ' Grows the array by one element per line, copying it each time.
            ReDim Preserve strRead(StrIndex)
            strRead(StrIndex) = Str_ReadTxt
            StrIndex = StrIndex + 1
        Loop
        sr.Close()
        sr = Nothing
        If StrIndex = 0 Then
            ReDim Preserve strRead(0)
            strRead(0) = "null"
            Return strRead
        End If
        Return strRead
    End Function
End Class
