' Text-cleaning helpers built on the VB Replace function. One filters a single key code, letting
' through only digits, comma, the equals sign and a few control keys. The others each strip a
' fixed set of characters or map accented letters to plain ones. Each function works on its own
' copy of the string and returns it; the module keeps no shared state.
Imports System.Runtime.InteropServices
Namespace CydeNia
Module Editar_Texto
    '***************************************************************************
    'FUNÇÃO QUE ACEITA SOMENTE NÚMEROS, VÍRGULA E IGUAL **********************
    '*****************************************
    Public Function SoNumeros_Igual(ByVal Keyascii As Short) As Short

        ' InStr gives 0 when the character is absent, so Chr of the key code is looked up in the
        ' allowed set: "5" passes unchanged and "a" returns 0 to reject it.
        If InStr("1234567890,=", Chr(Keyascii)) = 0 Then
            SoNumeros_Igual = 0
        Else
            SoNumeros_Igual = Keyascii
        End If
        'backSpace 
        Select Case Keyascii
            ' Backspace, Enter and Space are restored after the filter, so they pass even though
            ' they are not in the allowed set; for example, 8 returns 8 instead of 0.
            Case 8
                SoNumeros_Igual = Keyascii
            Case 13 'enter
                SoNumeros_Igual = Keyascii
            Case 32 ' Espaço
                SoNumeros_Igual = Keyascii
        End Select
    End Function
    '========================== TRANSFORMAR TEXTO EM IGUAL
    Public Function igual(ByVal item As String) As String
        'retira números e vírgulas
        item = Replace(item, "0", "")
        ' Together with the neighbouring lines, removes every digit and comma, so "10=20,5"
        ' becomes "=".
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
        igual = item
    End Function
    '---------------------------------------------------------------
    Public Function Numero_sem_ponto(ByVal Item As String) As String
        ' Strips dot, comma, hyphen and underscore, so "123.456-78" becomes "12345678".
        Item = Replace(Item, ".", "")
        Item = Replace(Item, ",", "")
        Item = Replace(Item, "-", "")
        Item = Replace(Item, "_", "")
        Numero_sem_ponto = Item
    End Function
    '-----------------------------------------------------------
    Public Function Texto_Normal(ByVal Item As String) As String
        ' Ordinal indicators become a letter plus a dot, so "1ª" becomes "1a.".
        Item = Replace(Item, "ª", "a.")
        Item = Replace(Item, "º", "o.")
        ' Each listed accented vowel, Ç and Ñ maps to its base letter with its case kept, so
        ' "Ação" becomes "Acao"; accented forms not listed pass through unchanged.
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
        ' Asterisks are dropped while hyphen and underscore become spaces, so "Sao-Paulo_SP*"
        ' becomes "Sao Paulo SP".
        Item = Replace(Item, "*", "")
        Item = Replace(Item, "-", " ")
        Item = Replace(Item, "_", " ")
        Texto_Normal = Item
    End Function
    '---------------------------------------------------------------
    Public Function Texto_SemCaracterEspecial(ByVal Item As String) As String
        ' Only slash and comma are removed, so "12/05,3" becomes "12053".
        Item = Replace(Item, "/", "")
        Item = Replace(Item, ",", "")
        Texto_SemCaracterEspecial = Item
    End Function
    '---------------------------------------------------------------
End Module
End Namespace
