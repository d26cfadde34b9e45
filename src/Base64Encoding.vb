' Converts between Base64 text and strings that hold one byte value per character, and turns
' hexadecimal digit strings into Base64. Encoding packs three bytes at a time into four 6-bit
' indexes into the alphabet and pads a short last group with "="; decoding reverses this four
' characters at a time. The two private lookup helpers are shared by the public functions, and no
' state is kept between calls.
Imports System.DirectoryServices
Imports System.Windows.Forms
Imports CERTENROLLLib
Imports System.Windows.Forms.ListViewItem

Module Base64Encoding
    ''' <summary>
    ''' A character's position in this alphabet, counted from zero, is its 6-bit value; "=" sits at
    ''' position 64, so base64 never produces it and unbase64 treats it apart.
    ''' </summary>
    Const base64_alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/="

    Private Function unbase64(ByVal ch As String) As Byte
        Dim out As Integer

        If Left(ch, 1) = "=" Then
            unbase64 = 0
        Else
            ' InStr counts from 1 and returns 0 when the character is absent, so subtracting 1
            ' gives the value ("B" gives 1), and any character outside the alphabet decodes as 0.
            out = InStr(1, base64_alphabet, Left(ch, 1), CompareMethod.Binary) - 1
            If out = -1 Then out = 0
            unbase64 = CByte(out)
        End If
    End Function

    Private Function base64(ByVal num As Byte) As String
        ' Only 6-bit values give a character; 64 or more gives an empty string, so callers mask
        ' their values to 0–63 first.
        If num < 64 And num > -1 Then
            base64 = Mid(base64_alphabet, num + 1, 1)
        Else
            base64 = ""
        End If
    End Function
    Public Function base64_dec_buffer(ByVal str As String) As String
        Dim flen, i As Integer
        Dim c(3) As Byte, p(2) As Byte, res As String

        If Len(str) = 0 Then
            base64_dec_buffer = ""
            Exit Function
        End If

        ' Line breaks, tabs and spaces, as in wrapped exports, are not data: drop them before grouping.
        str = Replace(Replace(Replace(Replace(str, vbCr, ""), vbLf, ""), vbTab, ""), " ", "")
        flen = Len(str)
        ' A shorter final group reads its missing positions as empty strings, which unbase64 turns
        ' into 0, and the padding checks below stop before those zeros are emitted.
        For i = 1 To flen Step 4
            c(0) = unbase64(Mid(str, i, 1))
            c(1) = unbase64(Mid(str, i + 1, 1))
            c(2) = unbase64(Mid(str, i + 2, 1))
            c(3) = unbase64(Mid(str, i + 3, 1))

            ' For "TWFu", the values 19, 22, 5 and 46 give 76 Or 1 = 77 ("M"), 96 Or 1 = 97 ("a")
            ' and 64 Or 46 = 110 ("n"); the masks keep each byte within 8 bits.
            p(0) = ((c(0) * 4) And 252) Or ((c(1) And 48) / 16)
            p(1) = ((c(1) * 16) And 240) Or ((c(2) And 60) / 4)
            p(2) = ((c(2) * 64) And 192) Or (c(3) And 63)
            res &= Chr(p(0))
            ' An "=" or the end of the text in the third position means the group holds one byte;
            ' in the fourth position, two.
            If (Mid(str, i + 2, 1)) = "=" Or i + 2 > flen Then
                Exit For
            End If

            res &= Chr(p(1))
            If (Mid(str, i + 3, 1)) = "=" Or i + 3 > flen Then
                Exit For
            End If

            res &= Chr(p(2))
        Next i
        base64_dec_buffer = res
    End Function
    Public Function base64_enc_buffer(ByVal str As String) As String
        Dim flen, i As Integer
        Dim p(2) As Byte, c(3) As Byte, res As String

        If Len(str) = 0 Then
            base64_enc_buffer = ""
            Exit Function
        End If

        flen = Len(str)
        For i = 1 To flen Step 3
            p(1) = 0
            p(2) = 0
            p(0) = Asc(Mid(str, i, 1))
            If i + 1 <= flen Then p(1) = Asc(Mid(str, i + 1, 1))
            If i + 2 <= flen Then p(2) = Asc(Mid(str, i + 2, 1))
            ' For "Man", the bytes 77, 97 and 110 split into the values 19, 22, 5 and 46, which
            ' encode as "TWFu".
            c(0) = (p(0) And 252) / 4
            c(1) = ((p(0) And 3) * 16) Or ((p(1) And 240) / 16)
            c(2) = ((p(1) And 15) * 4) Or ((p(2) And 192) / 64)
            c(3) = p(2) And 63
            res &= base64(c(0))
            res &= base64(c(1))
            ' A single trailing byte gives two characters plus "==", so "M" encodes as "TQ==".
            If i + 1 > flen Then
                base64_enc_buffer = res & "=="
                Exit Function
            End If
            res &= base64(c(2))
            If i + 2 > flen Then
                base64_enc_buffer = res & "="
                Exit Function
            End If
            res &= base64(c(3))
        Next i
        base64_enc_buffer = res
    End Function
    Private Function HexByteToChar(ByVal hexByte As String) As Char
        Dim n1 As Integer
        Dim n2 As Integer

        If hexByte.Length <> 2 Then
            Throw New Exception("Error: bad length (hexByte)")
        End If

        ' Only uppercase digits are found, which is why HexToBase64 uppercases its input first;
        ' "4D" gives 4*16+13 = 77.
        n1 = InStr("0123456789ABCDEF", Mid$(hexByte, 1, 1), CompareMethod.Binary) - 1
        n2 = InStr("0123456789ABCDEF", Mid$(hexByte, 2, 1), CompareMethod.Binary) - 1

        HexByteToChar = Chr(n1 * 16 + n2)
    End Function

    Public Function HexToBase64(ByVal str As String) As String
        Dim flen, i As Integer
        Dim p(2) As Byte, c(3) As Byte, res As String

        If Len(str) = 0 Then
            HexToBase64 = ""
            Exit Function
        End If

        str = str.ToUpper()

        flen = Len(str)
        ' Each step reads six hex digits, which make three bytes, so padding is decided by how
        ' many digit pairs remain.
        For i = 1 To flen Step 6
            p(1) = 0
            p(2) = 0
            p(0) = Asc(HexByteToChar(Mid$(str, i, 2)))
            If i + 2 <= flen Then p(1) = Asc(HexByteToChar(Mid$(str, i + 2, 2)))
            If i + 4 <= flen Then p(2) = Asc(HexByteToChar(Mid$(str, i + 4, 2)))
            c(0) = (p(0) And 252) / 4
            c(1) = ((p(0) And 3) * 16) Or ((p(1) And 240) / 16)
            c(2) = ((p(1) And 15) * 4) Or ((p(2) And 192) / 64)
            c(3) = p(2) And 63
            res = res & base64(c(0))
            res = res & base64(c(1))
            If i + 2 > flen Then
                HexToBase64 = res & "=="
                Exit Function
            End If
            res = res & base64(c(2))
            If i + 4 > flen Then
                HexToBase64 = res & "="
                Exit Function
            End If
            res = res & base64(c(3))
        Next i
        HexToBase64 = res
    End Function

End Module
