' Hashes a whole file's bytes with MD5 into lowercase hex, and folds a byte array into one byte by
' XOR.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Module ClashComm
    Public Const H_SizeA = 1000
    Public Const H_SizeB = 1000
    Public Const PsLength = 5

    Function xMd5Hash(ByVal xFile As String) As String
        Dim xData() As Byte = File.ReadAllBytes(xFile)
        Dim md5 As New MD5CryptoServiceProvider
        Dim Hash() As Byte = md5.ComputeHash(xData)
        Dim sb As New StringBuilder
        For Each MyByte As Byte In Hash
            ' "x2" gives two lowercase hex digits per byte, so the 16-byte digest becomes 32
            ' characters.
            sb.Append(MyByte.ToString("x2"))
        Next
        Return sb.ToString
    End Function

    Function xBx(ByVal xByte() As Byte) As Byte
        ' Starts at 0, so an empty array returns 0; {1,2,3} gives 1 Xor 2 = 3, then 3 Xor 3 = 0.
        Dim xSum As Byte
        For I = 0 To xByte.Length - 1
            xSum = xSum Xor xByte(I)
        Next
        Return xSum
    End Function
End Module
