' Checks five-part license keys, each part five characters, for several editions, and every
' function applies its own fixed recipe. Each function rejects blank or wrong-length parts and
' compares one or two pairs of characters across parts. It then gathers ten chosen characters into
' one string and ten others into a second. Set positions of the first string must hold fixed codes
' or fall in fixed ranges; then one digit of each character's code is shifted into a letter, and
' the key passes only if those letters equal the second string. The functions share no state and
' can be called in any order.
Partial Module MainModule
    Public Function ValidateKeyMelranexEnterpriseWEB(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' The result is True only when every check below passes; each failed check returns False
        ' at once.
        ValidateKeyMelranexEnterpriseWEB = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        ' Len counts untrimmed characters, so a padded part fails here, and every Mid position
        ' below assumes exactly five characters per part.
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey2, 1, 1) <> Mid(strKey3, 3, 1) Then
            ' The first two checks tie characters of different parts together, so changing one
            ' part alone usually breaks the key.
            Return False
        End If
        If Mid(strKey4, 3, 1) <> Mid(strKey5, 5, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        ' Ten characters in the order shown (1+2+1+2+1+2+1); position 3 comes from strKey3
        ' character 2, position 6 from strKey4 character 2 and position 7 from strKey4 character
        ' 4.
        strECnKey1 = Mid(strKey5, 1, 1) & Mid(strKey3, 1, 2) & Mid(strKey2, 4, 1) & Mid(strKey4, 1, 2) & Mid(strKey4, 4, 1) & Mid(strKey1, 1, 2) & Mid(strKey5, 4, 1)
        ' Also ten characters, the same length as the string built from strCommonKey, so the final
        ' comparison can succeed.
        strECnKey2 = Mid(strKey4, 5, 1) & Mid(strKey5, 2, 2) & Mid(strKey1, 3, 2) & Mid(strKey2, 2, 2) & Mid(strKey3, 4, 2) & Mid(strKey2, 5, 1)
        strCommonKey = ""
        strDecryptedKey = ""

        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 7, 1))  'C
        If Not intAsc = 77 Then  '= M
            Return False
        End If
        intAsc = Asc(Mid(strECnKey1, 3, 1))  'C
        If Not intAsc = 71 Then  '= G
            Return False
        End If
        ' The position comes from the module constant TRIAL_USER; it must lie within 1 to 10, or
        ' Mid returns an empty string and Asc throws instead of returning False.
        intAsc = Asc(Mid(strECnKey1, TRIAL_USER, 1))  'C  
        If Not intAsc = 72 Then  '= H
            Return False
        End If
        intAsc = Asc(Mid(strECnKey1, 6, 1))  'C  
        If Not intAsc = 76 Then  '= L
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' Asc gives an Integer and Right converts it to text implicitly, keeping its last
            ' digit: 'M' (77) gives "7" and 'H' (72) gives "2".
            strCommonKey += Right(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next
        For indx = 1 To Len(strCommonKey)
            ' Adding each digit to 80 gives a letter from 'P' to 'Y'; the digit 7 becomes Chr(87),
            ' 'W'.
            strDecryptedKey += Chr(80 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        ' The second gathered string must equal these derived letters character for character.
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ValidateKeyMelranexReadOnlyUserEnterprise(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' Follows the same flow as the function above, but four positions are range-checked
        ' instead of matched to fixed codes, and the letter offset is 69.
        ValidateKeyMelranexReadOnlyUserEnterprise = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey1, 3, 1) <> Mid(strKey3, 3, 1) Then
            Return False
        End If
        If Mid(strKey4, 1, 1) <> Mid(strKey5, 3, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        ' Mid(strKey3, 5, 2) runs past the end of a five-character part and returns one character,
        ' so this string is still ten characters long.
        strECnKey1 = Mid(strKey4, 3, 1) & Mid(strKey1, 4, 1) & Mid(strKey5, 4, 1) & Mid(strKey2, 3, 1) & Mid(strKey5, 1, 1) & Mid(strKey2, 1, 1) & Mid(strKey3, 1, 2) & Mid(strKey3, 5, 2) & Mid(strKey1, 2, 1)
        strECnKey2 = Mid(strKey2, 4, 1) & Mid(strKey4, 4, 2) & Mid(strKey1, 1, 1) & Mid(strKey4, 2, 1) & Mid(strKey3, 4, 1) & Mid(strKey5, 2, 1) & Mid(strKey1, 5, 1) & Mid(strKey5, 5, 1) & Mid(strKey2, 5, 1)
        strCommonKey = ""
        strDecryptedKey = ""

        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 9, 1))  'C
        ' Together with the next test this accepts codes 64 to 75 only, '@' through 'K'; the other
        ' three blocks apply the same range.
        If Not intAsc > 63 Then  '> ?
            Return False
        End If
        If Not intAsc < 76 Then  '< L
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 2, 1))  'C
        If Not intAsc > 63 Then  '> ?
            Return False
        End If
        If Not intAsc < 76 Then  '< L
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 6, 1))  'N
        If Not intAsc > 63 Then  '> ?
            Return False
        End If
        If Not intAsc < 76 Then  '< L
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 4, 1))  'P
        If Not intAsc > 63 Then  '> ?
            Return False
        End If
        If Not intAsc < 76 Then  '< L
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' The last digit of each code is kept; for the accepted range 64 to 75 this yields 4
            ' to 9 or 0 to 5.
            strCommonKey += Right(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next

        For indx = 1 To Len(strCommonKey)
            ' An offset of 69 gives 'E' to 'N'; 'K' (75) gives digit 5 and then Chr(74), 'J'.
            strDecryptedKey += Chr(69 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ValidateKeyMelranexReadOnlyUserSB(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' Same flow again, but it keeps the first digit of each code rather than the last, and its
        ' letter offset is 81.
        ValidateKeyMelranexReadOnlyUserSB = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey1, 5, 1) <> Mid(strKey3, 2, 1) Then
            Return False
        End If
        If Mid(strKey3, 5, 1) <> Mid(strKey4, 5, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5


        ' Between two strings, + concatenates just as & does and binds first, so the characters
        ' still join in written order for ten characters in all.
        strECnKey1 = Mid(strKey1, 2, 1) & Mid(strKey3, 4, 1) & Mid(strKey2, 2, 1) & Mid(strKey4, 3, 1) & Mid(strKey4, 1, 1) & Mid(strKey1, 4, 1) + Mid(strKey5, 4, 1) & Mid(strKey3, 1, 1) & Mid(strKey5, 2, 1) & Mid(strKey2, 3, 1)
        strECnKey2 = Mid(strKey2, 4, 1) & Mid(strKey4, 2, 1) & Mid(strKey3, 3, 1) & Mid(strKey1, 1, 1) + Mid(strKey5, 5, 1) & Mid(strKey2, 1, 1) & Mid(strKey5, 3, 1) & Mid(strKey2, 5, 1) & Mid(strKey4, 4, 1) & Mid(strKey1, 3, 1)
        strCommonKey = ""
        strDecryptedKey = ""

        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 4, 1))  'C
        ' Together with the next test this accepts codes 68 to 79, 'D' through 'O', at each of the
        ' four checked positions.
        If Not intAsc > 67 Then  '> C
            Return False
        End If
        If Not intAsc < 80 Then  '< P
            Return False
        End If

        ' TRIAL_USER again supplies the position and must stay within 1 to 10.
        intAsc = Asc(Mid(strECnKey1, TRIAL_USER, 1))  'P, Casting
        If Not intAsc > 67 Then  '> C
            Return False
        End If
        If Not intAsc < 80 Then  '< P
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 8, 1))  'C
        If Not intAsc > 67 Then  '> C
            Return False
        End If
        If Not intAsc < 80 Then  '< P
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 7, 1))  'C
        If Not intAsc > 67 Then  '> C
            Return False
        End If
        If Not intAsc < 80 Then  '< P
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' Left keeps the first digit of the code: uppercase letters (65 to 90) give 6 to 9,
            ' digits (48 to 57) give 4 or 5, and codes of 100 or more give 1.
            strCommonKey += Left(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next

        For indx = 1 To Len(strCommonKey)
            ' An offset of 81 gives 'Q' to 'Z'; 'D' (68) gives digit 6 and then Chr(87), 'W'.
            strDecryptedKey += Chr(81 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ValidateKeyMelranexExternalUser(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' Only one cross-part check applies here; the flow otherwise matches the function above,
        ' with range 66 to 77 and letter offset 79.
        ValidateKeyMelranexExternalUser = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey1, 1, 1) <> Mid(strKey2, 5, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' The + joins two strings, and the count is 1+3+2+2+1+1, ten characters.
        strECnKey1 = Mid(strKey4, 5, 1) & Mid(strKey2, 2, 2) + Mid(strKey5, 2, 1) & Mid(strKey3, 2, 2) & Mid(strKey1, 4, 2) & Mid(strKey4, 2, 1) & Mid(strKey3, 5, 1)
        ' Ten characters: 1+1+2+2+1+1+2.
        strECnKey2 = Mid(strKey3, 4, 1) & Mid(strKey5, 1, 1) & Mid(strKey1, 2, 2) & Mid(strKey5, 5, 1) + Mid(strKey5, 3, 1) & Mid(strKey2, 4, 1) & Mid(strKey5, 4, 1) & Mid(strKey4, 3, 2)
        strCommonKey = ""
        strDecryptedKey = ""
        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 7, 1))  'C
        ' Together with the next test this accepts codes 66 to 77, 'B' through 'M'.
        If Not intAsc > 65 Then  '> A
            Return False
        End If
        If Not intAsc < 78 Then  '< N
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 3, 1))  'C
        If Not intAsc > 65 Then  '> A
            Return False
        End If
        If Not intAsc < 78 Then  '< N
            Return False
        End If

        ' TRIAL_USER supplies the position here too and must lie within 1 to 10.
        intAsc = Asc(Mid(strECnKey1, TRIAL_USER, 1))  'C
        If Not intAsc > 65 Then  '> A
            Return False
        End If
        If Not intAsc < 78 Then  '< N
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 6, 1))  'D
        If Not intAsc > 65 Then  '> A
            Return False
        End If
        If Not intAsc < 78 Then  '< N
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' The first digit of each code is kept, as in the function above.
            strCommonKey += Left(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next

        For indx = 1 To Len(strCommonKey)
            ' An offset of 79 gives 'O' to 'X'; 'B' (66) gives digit 6 and then Chr(85), 'U'.
            strDecryptedKey += Chr(79 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ValidateKeyEForms(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' Three positions must equal exact codes rather than ranges; the first digit of each code
        ' is shifted by 80.
        ValidateKeyEForms = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey1, 1, 1) <> Mid(strKey2, 4, 1) Then
            Return False
        End If
        If Mid(strKey3, 1, 1) <> Mid(strKey5, 1, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        ' Ten single characters; position 1 is strKey1 character 1, which the first cross-part
        ' check ties to strKey2 character 4, and position 5 is strKey3 character 1, tied to
        ' strKey5 character 1.
        strECnKey1 = Mid(strKey1, 1, 1) & Mid(strKey2, 1, 1) & Mid(strKey1, 3, 1) & Mid(strKey4, 1, 1) & Mid(strKey3, 1, 1) & Mid(strKey4, 4, 1) & Mid(strKey5, 2, 1) & Mid(strKey5, 4, 1) & Mid(strKey3, 2, 1) & Mid(strKey5, 3, 1)
        strECnKey2 = Mid(strKey4, 2, 1) & Mid(strKey3, 3, 1) & Mid(strKey1, 2, 1) & Mid(strKey5, 5, 1) & Mid(strKey3, 4, 1) & Mid(strKey4, 3, 1) & Mid(strKey2, 5, 1) & Mid(strKey3, 5, 1) & Mid(strKey2, 2, 1) & Mid(strKey1, 5, 1)
        strCommonKey = ""
        strDecryptedKey = ""

        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 4, 1))  'P
        If Not intAsc = 65 Then  '= A
            Return False
        End If

        ' Position 8 of the gathered string is strKey5 character 4.
        intAsc = Asc(Mid(strECnKey1, 8, 1))  'P
        If Not intAsc = 83 Then  '=S
            Return False
        End If

        ' The TRIAL_USER position must hold the digit character '9'.
        intAsc = Asc(Mid(strECnKey1, TRIAL_USER, 1))
        If Not intAsc = 57 Then  ' = 9
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' First digits again: '9' (57) gives "5", 'A' (65) and 'S' (83) give "6" and "8".
            strCommonKey += Left(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next

        For indx = 1 To Len(strCommonKey)
            ' With offset 80, digit 5 becomes Chr(85), 'U', and digit 8 becomes Chr(88), 'X'.
            strDecryptedKey += Chr(80 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ValidateKeyBarcodeScanner(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strResultKey, strECnKey1, strECnKey2, strCommonKey, strDecryptedKey As String
        Dim intAsc As Integer
        Dim indx As Integer
        ' Fixed codes are checked at positions 5, 8 and 2, and first digits are shifted by 69.
        ValidateKeyBarcodeScanner = False
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If
        If Not Len(strKey1) = 5 Or Not Len(strKey2) = 5 Or Not Len(strKey3) = 5 Or Not Len(strKey4) = 5 Or Not Len(strKey5) = 5 Then
            Return False
        End If

        'Check whether some common characters are there of c1,c2,c3,c4,c5
        If Mid(strKey2, 2, 1) <> Mid(strKey5, 3, 1) Then
            Return False
        End If
        If Mid(strKey1, 3, 1) <> Mid(strKey2, 1, 1) Then
            Return False
        End If
        strResultKey = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        ' Mid(strKey4, 5, 2) returns only strKey4's last character, so the total is 1+2+2+2+2+1,
        ' ten characters; position 5 is strKey1 character 2, position 8 is strKey2 character 3,
        ' and position 2 is strKey3 character 2.
        strECnKey1 = Mid(strKey5, 5, 1) & Mid(strKey3, 2, 2) & Mid(strKey1, 1, 2) + Mid(strKey5, 1, 2) & Mid(strKey2, 3, 2) & Mid(strKey4, 5, 2)
        strECnKey2 = Mid(strKey5, 4, 1) & Mid(strKey3, 4, 1) & Mid(strKey4, 3, 1) & Mid(strKey1, 4, 1) & Mid(strKey4, 4, 1) & Mid(strKey3, 5, 1) & Mid(strKey4, 1, 1) & Mid(strKey2, 5, 1) & Mid(strKey3, 1, 1) & Mid(strKey4, 2, 1)
        strCommonKey = ""
        strDecryptedKey = ""

        'c1c2c3c4c5
        intAsc = Asc(Mid(strECnKey1, 5, 1))  'P
        If Not intAsc = 83 Then  '= S
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 8, 1))  'P
        If Not intAsc = 65 Then  '=  A
            Return False
        End If

        ' Position 2 must hold the digit character '9'.
        intAsc = Asc(Mid(strECnKey1, 2, 1))
        If Not intAsc = 57 Then  ' = 9
            Return False
        End If

        intAsc = Asc(Mid(strECnKey1, 8, 1))
        If Not intAsc = 65 Then  '= 65
            Return False
        End If

        For indx = 1 To Len(strECnKey1)
            ' For 'S' (83) the first digit is "8"; for '9' (57) it is "5".
            strCommonKey += Left(Asc(Mid(strECnKey1, indx, 1)), 1)
        Next

        For indx = 1 To Len(strCommonKey)
            ' An offset of 69 gives 'E' to 'N'; 'S' gives Chr(77), 'M', and '9' gives Chr(74),
            ' 'J'.
            strDecryptedKey += Chr(69 + CInt(Mid(strCommonKey, indx, 1)))
        Next
        If Not strECnKey2 = strDecryptedKey Then
            Return False
        Else
            Return True
        End If
    End Function
End Module
