' Checks a product key given as five groups of five characters, with a separate Boolean validator
' for each key family. Each function works alone and keeps no shared state. It rejects blank or
' wrong-length groups, requires certain characters in different groups to be equal, then gathers
' scattered characters into a check string and a target string. Chosen positions of the check
' string must be a fixed letter or fall in a letter range. Each check character is reduced to one
' digit of its character code and shifted into a letter, and those letters must match the target;
' the result starts True and becomes False at the first failed rule.
Partial Module MainModule

    ''' <summary>
    ''' Validates the OCR key family by linking three character pairs across groups, pinning four
    ''' characters to fixed letters, and comparing a ten-character target from groups 1 to 4 with
    ''' letters derived from a ten-character check string.
    ''' </summary>
    Public Function ValidateKeyOCR(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc As Integer
        Dim strChar, strLstDigit, strKeyUnprotected As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4 As String
        ' Only this validator trims the groups before measuring them, so spaces around a group do
        ' not make it fail the five-character length rule below.
        strKey1 = strKey1.Trim()
        strKey2 = strKey2.Trim()
        strKey3 = strKey3.Trim()
        strKey4 = strKey4.Trim()
        strKey5 = strKey5.Trim()
        ValidateKeyOCR = True
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyOCR = False
            Exit Function
        End If

        ' Once every group is exactly five characters, each Mid$ position below lies inside its
        ' group, so each extraction gives one character and Asc never receives an empty string.
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyOCR = False
            Exit Function
        End If

        ' Cross-group link: the last character of group 1 must repeat as the first character of
        ' group 5. The next two checks add similar links, and any mismatch rejects the key.
        If Mid$(strKey1, 5, 1) <> Mid$(strKey5, 1, 1) Then
            ValidateKeyOCR = False
            Exit Function
        End If

        If Mid$(strKey3, 4, 1) <> Mid$(strKey5, 5, 1) Then
            ValidateKeyOCR = False
            Exit Function
        End If

        If Mid$(strKey3, 5, 1) <> Mid$(strKey4, 4, 1) Then
            ValidateKeyOCR = False
            Exit Function
        End If

        strKeyUnprotected = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strTmp1 takes 1+2+1+2+1+3 = 10 characters and strTmp2 takes 3+1+1+2+3 = 10, so the final
        ' comparison is between strings of equal length.
        strTmp1 = Mid$(strKey1, 4, 1) & Mid$(strKey1, 1, 2) & Mid$(strKey3, 5, 1) & Mid$(strKey2, 4, 2) & Mid$(strKey4, 5, 1) & Mid$(strKey5, 2, 3)
        strTmp2 = Mid$(strKey2, 1, 3) & Mid$(strKey1, 3, 1) & Mid$(strKey4, 1, 1) & Mid$(strKey4, 2, 2) & Mid$(strKey3, 1, 3)
        ' Positions 3, 5, 7 and 9 of strTmp1 come from group 1 character 2, group 2 character 4,
        ' group 4 character 5 and group 5 character 3. Each must be exactly the letter given.
        intAsc = Asc(Mid$(strTmp1, 3, 1))
        If intAsc <> Asc("M") Then ValidateKeyOCR = False : Exit Function
        intAsc = Asc(Mid$(strTmp1, 5, 1))
        If intAsc <> Asc("N") Then ValidateKeyOCR = False : Exit Function
        intAsc = Asc(Mid$(strTmp1, 7, 1))
        If intAsc <> Asc("K") Then ValidateKeyOCR = False : Exit Function
        intAsc = Asc(Mid$(strTmp1, 9, 1))
        If intAsc <> Asc("L") Then ValidateKeyOCR = False : Exit Function

        ' Keeps the last decimal digit of each character code; for example "M" has code 77 and
        ' contributes "7". strLstDigit starts as Nothing, which string concatenation treats as
        ' empty.
        For i = 1 To Len(strTmp1)
            strLstDigit = strLstDigit & Right(CStr(Asc(Mid$(strTmp1, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Shifts each digit into a letter from "E" (digit 0) to "N" (digit 9); continuing the
            ' example, 69 + 7 = 76 gives "L".
            strTmp4 = strTmp4 & Chr(69 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        ' strTmp2 must match letter for letter, so a passing key has only letters from "E" to "N"
        ' in those ten positions.
        If strTmp2 <> strTmp4 Then
            ValidateKeyOCR = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Validates a key through three cross-group links, four range checks, and a comparison of a
    ''' ten-character product section with letters derived from a ten-character security section.
    ''' The groups are not trimmed, so padded groups fail the length rule.
    ''' </summary>
    Public Function ValidateKey(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc, TotalDays As Integer
        Dim strChar, strLstDigit, strKeyUnprotected, strComplete, strSecurity, strProductInfo, strFeatures As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4, strTmp5, strTmp6 As String

        ValidateKey = True

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKey = False
            Exit Function
        End If

        'Is Length of Product Key 25?
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKey = False
            Exit Function
        End If

        'Is First KEY Character Belonging ToSet Key?
        If Mid$(strKey4, 2, 1) <> Left$(strKey1, 1) Then
            ValidateKey = False
            Exit Function
        End If

        'Is Second KEY Character Belonging ToSet Key?
        If Mid$(strKey1, 2, 1) <> Left$(strKey4, 1) Then
            ValidateKey = False
            Exit Function
        End If

        'Is ThirdKEY Character Belonging ToSet Key?
        If Mid$(strKey3, 2, 1) <> Right$(strKey5, 1) Then
            ValidateKey = False
            Exit Function
        End If

        'Empty the Decrypted String
        strKeyUnprotected = ""

        'Get the Key
        strComplete = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strSecurity takes positions 3-5, TRIAL_USER, 1, 19-20, 24 and 14-15 of the joined
        ' 25-character key. strProductInfo, in the next statement, gathers 1+3+3+3 = 10
        ' characters, so both sides of the final comparison have ten characters.
        strSecurity = Mid$(strComplete, 3, 3) & Mid$(strComplete, TRIAL_USER, 1) & Mid$(strComplete, 1, 1) & _
                            Mid$(strComplete, 19, 2) & Mid$(strComplete, 24, 1) & Mid$(strComplete, 14, 2)

        strProductInfo = Mid$(strComplete, 18, 1) & Mid$(strComplete, 6, 3) & Mid$(strComplete, 21, 3) & Mid$(strComplete, 11, 3)

        strFeatures = Mid$(strComplete, 2, 1) & Mid$(strComplete, 9, 1)

        ' Positions 2, 4, 6 and 8 of strSecurity must lie from "D" to "N" inclusive by character
        ' code, and any character outside that range rejects the key.
        intAsc = Asc(Mid$(strSecurity, 2, 1))
        If intAsc < Asc("D") Or intAsc > Asc("N") Then
            ValidateKey = False : Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 4, 1))
        If intAsc < Asc("D") Or intAsc > Asc("N") Then
            ValidateKey = False : Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 6, 1))
        If intAsc < Asc("D") Or intAsc > Asc("N") Then
            ValidateKey = False : Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 8, 1))
        If intAsc < Asc("D") Or intAsc > Asc("N") Then
            ValidateKey = False : Exit Function
        End If


        ' Takes the first decimal digit of each character code, so a code from 68 to 78, the
        ' allowed "D" to "N" range, gives "6" or "7"; for example "D" (68) gives "6".
        For i = 1 To Len(strSecurity)
            strLstDigit = strLstDigit + Left(CStr(Asc(Mid$(strSecurity, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Maps each digit to "A" plus the digit, so "6" becomes "G" (65 + 6 = 71).
            strTmp1 = strTmp1 + Chr(65 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        ' The product section must equal the derived letters exactly, one letter per security
        ' character.
        If strProductInfo <> strTmp1 Then
            ValidateKey = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Validates the NFR key family with the same sequence of steps as ValidateKey but different
    ''' links, positions and constants. Its check and target strings are built directly from the
    ''' individual groups.
    ''' </summary>
    Public Function ValidateKeyMelranexNFR(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc, TotalDays As Integer
        Dim strChar, strLstDigit, strKeyUnprotected, strComplete, strSecurity, strProductInfo, strFeatures As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4, strTmp5, strTmp6 As String

        ValidateKeyMelranexNFR = True

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        'Is Length of Product Key 25?
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        'Is First KEY Character Belonging ToSet Key?
        If Mid$(strKey1, 4, 1) <> Mid$(strKey4, 4, 1) Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        'Is Second KEY Character Belonging ToSet Key?
        If Mid$(strKey2, 1, 1) <> Mid$(strKey5, 1, 1) Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        'Is ThirdKEY Character Belonging ToSet Key?
        If Mid$(strKey4, 1, 1) <> Mid$(strKey5, 4, 1) Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        'Empty the Decrypted String
        strKeyUnprotected = ""

        'Get the Key
        strComplete = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strSecurity gathers 1+2+3+1+2+1 = 10 characters and strProductInfo gathers 1+1+1+3+1+3 =
        ' 10 from other positions, so the final comparison is between strings of equal length.
        strSecurity = Mid$(strKey2, 5, 1) & Mid$(strKey3, 4, 2) & Mid$(strKey2, 2, 3) & _
                           Mid$(strKey4, 3, 1) & Mid$(strKey5, 2, 2) & Mid$(strKey1, 5, 1)

        strProductInfo = Mid$(strKey5, 5, 1) & Mid$(strKey4, 2, 1) & Mid$(strKey4, 5, 1) & _
                             Mid$(strKey1, 1, 3) & Mid$(strKey4, 1, 1) & Mid$(strKey3, 1, 3)

        ' Positions 2, 4, 7 and 9 of strSecurity come from group 3 character 4, group 2 character
        ' 2, group 4 character 3 and group 5 character 3. Each must lie from "B" to "M".
        intAsc = Asc(Mid$(strSecurity, 2, 1))
        If intAsc < Asc("B") Or intAsc > Asc("M") Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 4, 1))
        If intAsc < Asc("B") Or intAsc > Asc("M") Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 7, 1))
        If intAsc < Asc("B") Or intAsc > Asc("M") Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 9, 1))
        If intAsc < Asc("B") Or intAsc > Asc("M") Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If


        ' First digit of each code: any character from "B" (66) to "M" (77) gives "6" or "7".
        For i = 1 To Len(strSecurity)
            strLstDigit = strLstDigit + Left(CStr(Asc(Mid$(strSecurity, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Chr(80 + digit) gives "P" for 0 through "Y" for 9; "B" leads to "6" and then to "V"
            ' (86).
            strTmp1 = strTmp1 + Chr(80 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        If strProductInfo <> strTmp1 Then
            ValidateKeyMelranexNFR = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Validates the Enterprise key family with one cross-group link and range checks from "A" to
    ''' "L". Like ValidateKeyOCR, it maps the last digit of each character code rather than the
    ''' first.
    ''' </summary>
    Public Function ValidateKeyMelranexEnterprise(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc, TotalDays As Integer
        Dim strChar, strLstDigit, strKeyUnprotected, strComplete, strSecurity, strProductInfo, strFeatures As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4, strTmp5, strTmp6 As String

        ValidateKeyMelranexEnterprise = True

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        'Is Length of Product Key 25?
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        If Mid$(strKey1, 4, 1) <> Mid$(strKey5, 5, 1) Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        'Empty the Decrypted String
        strKeyUnprotected = ""

        'Get the Key
        strComplete = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strSecurity uses positions 12, 23-24, 2-3, 19-20, 9-10 and 13 (ten characters).
        ' strProductInfo uses positions 1, 21-22, 7-8, 17, 14-15 and 5-6 (also ten), all inside
        ' the joined key.
        strSecurity = Mid$(strComplete, 12, 1) & Mid$(strComplete, 23, 2) & Mid$(strComplete, 2, 2) & Mid$(strComplete, 19, 2) & Mid$(strComplete, 9, 2) & Mid$(strComplete, 13, 1)

        strProductInfo = Mid$(strComplete, 1, 1) & Mid$(strComplete, 21, 2) & Mid$(strComplete, 7, 2) & Mid$(strComplete, 17, 1) & Mid$(strComplete, 14, 2) & Mid$(strComplete, 5, 2)

        ' Positions 3, 6, 8 and TRIAL_USER of strSecurity must each lie from "A" to "L".
        intAsc = Asc(Mid$(strSecurity, 3, 1))
        If intAsc < Asc("A") Or intAsc > Asc("L") Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 6, 1))
        If intAsc < Asc("A") Or intAsc > Asc("L") Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, 8, 1))
        If intAsc < Asc("A") Or intAsc > Asc("L") Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

        intAsc = Asc(Mid$(strSecurity, TRIAL_USER, 1))
        If intAsc < Asc("A") Or intAsc > Asc("L") Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If


        ' Right takes the last digit of each code: "A" (65) gives "5" and "L" (76) gives "6".
        For i = 1 To Len(strSecurity)
            strLstDigit = strLstDigit + Right(CStr(Asc(Mid$(strSecurity, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Chr(68 + digit) gives "D" through "M"; continuing the example, "5" becomes "I" (73).
            strTmp1 = strTmp1 + Chr(68 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        If strProductInfo <> strTmp1 Then
            ValidateKeyMelranexEnterprise = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Validates the Enterprise NFR family with three cross-group links and four range checks from
    ''' "D" to "O". It maps first digits onto "O" through "X" and compares only the first five
    ''' characters.
    ''' </summary>
    Public Function ValidateKeyMelranexEnterpriseNFR(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc, TotalDays As Integer
        Dim strChar, strLstDigit, strKeyUnprotected, strComplete, strSecurity, strProductInfo, strFeatures As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4, strTmp5, strTmp6 As String

        ValidateKeyMelranexEnterpriseNFR = True

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        'Is Length of Product Key 25?
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        'Is First KEY Character Belonging ToSet Key?
        If Mid$(strKey2, 3, 1) <> Mid$(strKey4, 1, 1) Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        'Is Second KEY Character Belonging ToSet Key?
        If Mid$(strKey3, 3, 1) <> Mid$(strKey5, 3, 1) Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        'Is ThirdKEY Character Belonging ToSet Key?
        If Mid$(strKey3, 5, 1) <> Mid$(strKey5, 1, 1) Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        'Empty the Decrypted String
        strKeyUnprotected = ""

        'Get the Key
        strComplete = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strSecurity gathers 1+2+1+2+2+2 = 10 characters, but strProductInfo gathers only
        ' 2+1+2+2+1 = 8, so the final check compares prefixes rather than whole strings.
        strSecurity = Mid$(strKey3, 4, 1) & Mid$(strKey1, 3, 2) & Mid$(strKey4, 2, 1) & _
                            Mid$(strKey4, 4, 2) & Mid$(strKey2, 1, 2) & Mid$(strKey5, 4, 2)

        strProductInfo = Mid$(strKey2, 4, 2) & Mid$(strKey5, 2, 1) & Mid$(strKey1, 1, 2) & _
                             Mid$(strKey3, 1, 2) & Mid$(strKey1, 5, 1)

        ' Codes from "D" (68) to "O" (79) pass, and each of the four checked positions must fall
        ' in that range.
        intAsc = Asc(Mid$(strSecurity, 2, 1))
        If intAsc < Asc("D") Or intAsc > Asc("O") Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, 7, 1))
        If intAsc < Asc("D") Or intAsc > Asc("O") Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, 9, 1))
        If intAsc < Asc("D") Or intAsc > Asc("O") Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, TRIAL_USER, 1))
        If intAsc < Asc("D") Or intAsc > Asc("O") Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

        For i = 1 To Len(strSecurity)
            ' First digit: "D" (68) gives "6" and "O" (79) gives "7". The derived string has one
            ' letter per security character, so ten in all.
            strLstDigit = strLstDigit + Left(CStr(Asc(Mid$(strSecurity, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Chr(79 + digit) spans "O" to "X"; digit 6 gives "U" (85).
            strTmp1 = strTmp1 + Chr(79 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        ' Only the first five characters of each string are compared, so the last three product
        ' characters and the last five derived letters are not checked. Substring(0, 5) stays in
        ' range because the two strings have eight and ten characters.
        If strProductInfo.Substring(0, 5) <> strTmp1.Substring(0, 5) Then
            ValidateKeyMelranexEnterpriseNFR = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Validates the Enterprise OCR family with two cross-group links and four characters pinned to
    ''' fixed letters. A ten-character product section must match letters derived from the first
    ''' digit of each security character code.
    ''' </summary>
    Public Function ValidateKeyMelranexEnterpriseOCR(strKey1 As String, strKey2 As String, strKey3 As String, strKey4 As String, strKey5 As String) As Boolean
        Dim i, intAsc, TotalDays As Integer
        Dim strChar, strLstDigit, strKeyUnprotected, strComplete, strSecurity, strProductInfo, strFeatures As String
        Dim strTmp1, strTmp2, strTmp3, strTmp4, strTmp5, strTmp6 As String

        ValidateKeyMelranexEnterpriseOCR = True

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

        'Is Length of Product Key 25?
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

        'Is First KEY Character Belonging ToSet Key?
        If Mid$(strKey2, 2, 1) <> Mid$(strKey5, 1, 1) Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

        'Is Second KEY Character Belonging ToSet Key?
        If Mid$(strKey1, 3, 1) <> Mid$(strKey3, 1, 1) Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

        'Empty the Decrypted String
        strKeyUnprotected = ""

        'Get the Key
        strComplete = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' strSecurity gathers 2+2+2+1+1+2 = 10 characters and strProductInfo gathers 1+1+2+1+2+1+2
        ' = 10.
        strSecurity = Mid$(strKey3, 2, 2) & Mid$(strKey1, 1, 2) & Mid$(strKey4, 1, 2) & Mid$(strKey2, 1, 1) & _
                        Mid$(strKey5, 3, 1) & Mid$(strKey4, 4, 2)

        strProductInfo = Mid$(strKey2, 3, 1) & Mid$(strKey3, 4, 1) & Mid$(strKey2, 4, 2) & Mid$(strKey3, 5, 1) & _
                        Mid$(strKey1, 4, 2) & Mid$(strKey5, 2, 1) & Mid$(strKey5, 4, 2)

        ' Position 2 of strSecurity is group 3 character 3. This check and the next three require
        ' exact letters rather than ranges.
        intAsc = Asc(Mid$(strSecurity, 2, 1))
        If intAsc <> Asc("T") Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, 4, 1))
        If intAsc <> Asc("X") Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, 7, 1))
        If intAsc <> Asc("V") Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If
        intAsc = Asc(Mid$(strSecurity, TRIAL_USER, 1))
        If intAsc <> Asc("P") Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

        For i = 1 To Len(strSecurity)
            ' First digit of each code: "T" (84) gives "8".
            strLstDigit = strLstDigit + Left(CStr(Asc(Mid$(strSecurity, i, 1))), 1)
        Next i

        For i = 1 To Len(strLstDigit)
            ' Chr(69 + digit) spans "E" to "N"; "8" becomes "M" (77), and the ten letters must
            ' equal strProductInfo exactly.
            strTmp1 = strTmp1 + Chr(69 + CInt(Mid$(strLstDigit, i, 1)))
        Next i

        If strProductInfo <> strTmp1 Then
            ValidateKeyMelranexEnterpriseOCR = False
            Exit Function
        End If

    End Function

End Module
