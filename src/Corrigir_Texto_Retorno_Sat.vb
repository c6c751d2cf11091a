''' <summary>
''' Rebuilds Unicode text from a string in which each character holds one UTF-8 byte, joining lead
''' and continuation bytes into single characters.
''' </summary>
Module Corrigir_Texto_Retorno_Sat

    Function UTF8_Decode(ByVal sStr As String)
        UTF8_Decode = ""
        Dim asciiCode As Integer, n As Long, _
                asciiCode2 As Integer
        Dim asciiCode3 As Integer

        Try

            For n = 1 To Len(sStr)
                asciiCode = Asc(Mid(sStr, n, 1))

                If asciiCode > 127 Then
                    ' A set 32 bit marks a three-byte lead; e.g. E2 82 AC gives 2*4096 + 2*64 + 44
                    ' = 8364, the character U+20AC.
                    If asciiCode And 32 Then '3 bytes seq.
                        asciiCode2 = Asc(Mid(sStr, n + 1, 1))
                        asciiCode3 = Asc(Mid(sStr, n + 2, 1))
                        UTF8_Decode = UTF8_Decode & _
                        ChrW(((asciiCode And 15) * 16 * 256) + _
                        ((asciiCode2 And 63) * 64) + _
                        (asciiCode3 And 63))
                        ' Skips the two continuation bytes already used; a cut-off sequence makes
                        ' Asc of an empty Mid throw, so the text decoded so far is returned.
                        n = n + 2
                    Else
                        '2 bytes seq.
                        'From 0000 to 07FF
                        asciiCode2 = Asc(Mid(sStr, n + 1, 1))
                        ' E.g. C3 A9 gives 3*64 + 41 = 233.
                        UTF8_Decode = UTF8_Decode & _
                        ChrW(((asciiCode And 31) * 64) + _
                        (asciiCode2 And 63))
                        n = n + 1
                    End If
                Else
                    'ANSI equivalent
                    UTF8_Decode = UTF8_Decode & Chr(asciiCode)
                End If
            Next

        Catch ex As Exception

        End Try

    End Function

End Module
