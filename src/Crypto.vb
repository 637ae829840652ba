''' <summary>
''' Shifts each character by a character of the upper-cased password, with DecryptText subtracting
''' what EncryptText added, and both wrapping results into 0 to 255.
''' </summary>
Module Crypto

    '+++++Verschlüsseln+++++
    Function EncryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer
        Dim intRslt As Integer
        Dim strRslt As String
        strPwd = UCase(strPwd)
        If Len(strPwd) > 0 Then
            For i = 1 To Len(strText)
                intRslt = Asc(Mid(strText, i, 1))
                ' Key index is i Mod length + 1, so with password "AB" the first character takes B
                ' (66), and 'A' (65) becomes Chr(131).
                intRslt = intRslt + Asc(Mid(strPwd, i Mod Len(strPwd) + 1, 1))
                strRslt = strRslt + Chr(intRslt And 255)
            Next
        Else
            strRslt = strText
        End If

        Return strRslt
    End Function


    '+++++Entschlüsseln+++++

    Function DecryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer
        Dim intRslt As Integer
        Dim strRslt As String

        strPwd = UCase(strPwd)
        If Len(strPwd) > 0 Then
            For i = 1 To Len(strText)
                intRslt = Asc(Mid(strText, i, 1))
                intRslt = intRslt - Asc(Mid(strPwd, i Mod Len(strPwd) + 1, 1))
                ' And 255 wraps negative differences back into 0 to 255, undoing the wrap done on
                ' encryption.
                strRslt = strRslt + Chr(intRslt And 255)
            Next
        Else
            strRslt = strText
        End If
        Return strRslt
    End Function
End Module
