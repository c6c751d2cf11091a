''' <summary>
''' Screens key codes so only digits, comma, equals sign, backspace, enter and space pass, and
''' cleans strings by chained Replace calls that strip or swap fixed character sets. Each string
''' function works on its own ByVal copy and returns the result, with no shared state, so they can
''' be called in any order.
''' </summary>
Module Editar_Texto

    ''' <summary>
    ''' Returns the key code unchanged when it is allowed and 0 otherwise, e.g. 65 ('A') gives 0 and
    ''' 44 (',') gives 44.
    ''' </summary>
    Function SoNumeros_Igual(ByVal Keyascii As Short) As Short

        ' InStr returns 0 when the character is absent from the allowed list.
        If InStr("1234567890,=", Chr(Keyascii)) = 0 Then
            SoNumeros_Igual = 0
        Else
            SoNumeros_Igual = Keyascii
        End If


        ' Runs after the lookup so these control keys override its 0, since backspace, enter and
        ' space are not in the list.
        Select Case Keyascii
            Case 8 'backspace
                SoNumeros_Igual = Keyascii

            Case 13 'enter
                SoNumeros_Igual = Keyascii

            Case 32 ' permite que exista espaços
                SoNumeros_Igual = Keyascii

        End Select

    End Function

    ''' <summary>
    ''' Strips the digits and comma that the key filter allows, keeping everything else, so "12=3,4"
    ''' becomes "=".
    ''' </summary>
    Public Function igual(ByVal item As String) As String
        item = Replace(item, "0", "")
        item = Replace(item, "1", "")
        item = Replace(item, "2", "")
        item = Replace(item, "3", "")
        item = Replace(item, "4", "")
        item = Replace(item, "5", "")
        item = Replace(item, "6", "")
        item = Replace(item, "7", "")
        item = Replace(item, "8", "")
        item = Replace(item, "9", "")
        item = Replace(item, ",", "")
        Return item

    End Function

    ''' <summary>
    ''' Strips common number separators, so "1.234,56-7" becomes "1234567".
    ''' </summary>
    Public Function Numero_sem_ponto(ByVal Item As String) As String
        Item = Replace(Item, ".", "")
        Item = Replace(Item, ",", "")
        Item = Replace(Item, "-", "")
        Item = Replace(Item, "_", "")
        Return Item

    End Function

    Public Function Texto_Normal(ByVal Item As String) As String
        ' Ordinal signs become a letter plus period, and each accented letter maps to its plain
        ' form with case kept, so "Açúcar 1ª" gives "Acucar 1a.".
        Item = Replace(Item, "ª", "a.")
        Item = Replace(Item, "º", "o.")
        Item = Replace(Item, "Á", "A")
        Item = Replace(Item, "á", "a")
        Item = Replace(Item, "À", "A")
        Item = Replace(Item, "à", "a")
        Item = Replace(Item, "Ã", "A")
        Item = Replace(Item, "ã", "a")
        Item = Replace(Item, "Â", "A")
        Item = Replace(Item, "â", "a")
        Item = Replace(Item, "Ä", "A")
        Item = Replace(Item, "ä", "a")
        Item = Replace(Item, "É", "E")
        Item = Replace(Item, "é", "e")
        Item = Replace(Item, "È", "E")
        Item = Replace(Item, "è", "e")
        Item = Replace(Item, "Ê", "E")
        Item = Replace(Item, "ê", "e")
        Item = Replace(Item, "Ë", "E")
        Item = Replace(Item, "ë", "e")
        Item = Replace(Item, "í", "i")
        Item = Replace(Item, "Í", "I")
        Item = Replace(Item, "ì", "i")
        Item = Replace(Item, "Ì", "I")
        Item = Replace(Item, "ï", "i")
        Item = Replace(Item, "Ï", "I")
        Item = Replace(Item, "î", "i")
        Item = Replace(Item, "Î", "I")
        Item = Replace(Item, "Ó", "O")
        Item = Replace(Item, "ó", "o")
        Item = Replace(Item, "Ò", "O")
        Item = Replace(Item, "ò", "o")
        Item = Replace(Item, "Õ", "O")
        Item = Replace(Item, "õ", "o")
        Item = Replace(Item, "Ô", "O")
        Item = Replace(Item, "ô", "o")
        Item = Replace(Item, "Ö", "O")
        Item = Replace(Item, "ö", "o")
        Item = Replace(Item, "Ú", "U")
        Item = Replace(Item, "ú", "u")
        Item = Replace(Item, "Ù", "U")
        Item = Replace(Item, "ù", "u")
        Item = Replace(Item, "Û", "U")
        Item = Replace(Item, "û", "u")
        Item = Replace(Item, "Ü", "U")
        Item = Replace(Item, "ü", "u")
        Item = Replace(Item, "Ç", "C")
        Item = Replace(Item, "ç", "c")
        Item = Replace(Item, "Ñ", "N")
        Item = Replace(Item, "ñ", "n")



        Return Item

    End Function

    ''' <summary>
    ''' Only slash and comma go, so "01/02,x" gives "0102x".
    ''' </summary>
    Public Function Texto_SemCaracterEspecial(ByVal Item As String) As String
        Item = Replace(Item, "/", "")
        Item = Replace(Item, ",", "")
        Return Item

    End Function

End Module
