''' <summary>
''' Decodes a string of lowercase hex digit pairs into text, where each pair holds a character code
''' with every bit inverted. HexToString takes two digits at a time. It turns each digit into a
''' four-character bit string with HexToBin, flips each bit, and rebuilds the digit with BinToHex.
''' It then parses the new pair as base 16 and passes it to Chr. The net effect is code = 255 minus
''' the pair's value; for example "bd" becomes "42", which is 66, the letter B.
''' </summary>
Public Class HexBinConvert

    'HEX(16進)(String)→Ascii

    '16進文字列の文字コード表
    '文字コード→表示文字
    'Ascii→String


    Public Shared Function HexToString(ByVal strHex As String) As String

        Dim i As Integer
        Dim ret As String
        ret = ""
        For i = 0 To strHex.Length - 1 Step 2

            '16進数2桁分取り出し
            Dim in16 As String
            ' Input must have even length; an odd length makes Substring throw on the last digit.
            in16 = strHex.Substring(i, 2)

            '16進から2進へ変換
            Dim out16 As String = ""
            Dim j As Integer
            For j = 0 To 1
                Dim bin2 As String
                Dim k As Integer
                bin2 = HexToBin(in16.Substring(j, 1))
                '文字反転
                Dim rev2 As String
                rev2 = ""
                For k = 0 To 3
                    ' The one-character string is converted for comparison with the number 0, so
                    ' "0" becomes "1" and "1" becomes "0".
                    If bin2.Substring(k, 1) = 0 Then
                        rev2 = rev2 & "1"
                    Else
                        rev2 = rev2 & "0"
                    End If
                Next
                '２進から16進へ変換
                out16 = out16 & BinToHex(rev2)
            Next
            'Asciiコードから文字へ変換
            ret = ret & Chr(Convert.ToInt32(out16, 16))

        Next
        Return ret

    End Function

    ''' <summary>
    ''' Only 0-9 and lowercase a-f are matched; any other character falls through the Select and
    ''' Nothing is returned.
    ''' </summary>
    Private Shared Function HexToBin(ByVal Hex As String) As String

        Select Case Hex
            Case "0"
                Return "0000"
            Case "1"
                Return "0001"
            Case "2"
                Return "0010"
            Case "3"
                Return "0011"
            Case "4"
                Return "0100"
            Case "5"
                Return "0101"
            Case "6"
                Return "0110"
            Case "7"
                Return "0111"
            Case "8"
                Return "1000"
            Case "9"
                Return "1001"
            Case "a"
                Return "1010"
            Case "b"
                Return "1011"
            Case "c"
                Return "1100"
            Case "d"
                Return "1101"
            Case "e"
                Return "1110"
            Case "f"
                Return "1111"
        End Select

    End Function

    ''' <summary>
    ''' Inverse of HexToBin, returning lowercase digits so the rebuilt pair parses with
    ''' Convert.ToInt32 in base 16.
    ''' </summary>
    Private Shared Function BinToHex(ByVal Bin As String) As String


        Select Case Bin
            Case "0000"
                Return "0"
            Case "0001"
                Return "1"
            Case "0010"
                Return "2"
            Case "0011"
                Return "3"
            Case "0100"
                Return "4"
            Case "0101"
                Return "5"
            Case "0110"
                Return "6"
            Case "0111"
                Return "7"
            Case "1000"
                Return "8"
            Case "1001"
                Return "9"
            Case "1010"
                Return "a"
            Case "1011"
                Return "b"
            Case "1100"
                Return "c"
            Case "1101"
                Return "d"
            Case "1110"
                Return "e"
            Case "1111"
                Return "f"
        End Select

    End Function

End Class
