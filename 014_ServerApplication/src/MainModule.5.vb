Partial Module MainModule

    ''' <summary>
    ''' A key is valid only when two pairs of group characters match, four fixed characters sit at
    ''' set places in s1, and s2 equals the checksum derived from s1. The first failing step returns
    ''' False.
    ''' </summary>
    Public Function ValidateKeyEmailCapture(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        'Fails if any of the keys are blank
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Fails if any of the keys is not 5 characters long
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey1, 5, 1) <> Mid(strKey3, 5, 1) Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey2, 5, 1) <> Mid(strKey5, 5, 1) Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        Dim strSerial As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        'These are the portions of which the serial is made
        Dim s1 As String = ""
        Dim s2 As String = ""

        'Piece together the serial
        s1 = Mid(strKey4, 4, 1) + Mid(strKey5, 2, 1) + Mid(strKey1, 4, 1) + Mid(strKey4, 3, 1) + Mid(strKey2, 3, 1) + Mid(strKey3, 3, 2) + Mid(strKey1, 3, 1) + Mid(strKey5, 3, 1) + Mid(strKey4, 1, 1)
        s2 = Mid(strKey2, 4, 1) + Mid(strKey3, 1, 2) + Mid(strKey2, 1, 2) + Mid(strKey4, 5, 1) + Mid(strKey5, 4, 1) + Mid(strKey1, 1, 2) + Mid(strKey4, 2, 1)

        Dim iChar As Integer

        'Make sure the character at position 5 is A
        iChar = Asc(Mid(s1, 5, 1))
        ' Position 5 of s1 is the third character of group 2. These fixed characters also feed the
        ' checksum below, which fixes those positions of s2.
        If iChar <> 65 Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Make sure the character at position 8 is S
        iChar = Asc(Mid(s1, 8, 1))
        If iChar <> 83 Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Make sure the character at position 9 is 1
        iChar = Asc(Mid(s1, 9, 1))
        If iChar <> 49 Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        'Make sure the character at position 10 is 9
        iChar = Asc(Mid(s1, TRIAL_USER, 1))
        If iChar <> 57 Then
            ValidateKeyEmailCapture = False

            Exit Function
        End If

        ' s1 takes one or two characters from each group in a fixed order. Reordering the Mid
        ' calls changes which keys are accepted.
        Dim iStrLen As Integer = Len(s1)

        ' Starts as Nothing, which string concatenation treats as empty.
        Dim strSerialConverted As String
        Dim strFirstDigit As String
        Dim strLastDigit As String

        'Loop through the string
        For i As Integer = 1 To iStrLen
            'Convert a character of s1 to a numeric string
            strLastDigit = Asc(Mid(s1, i, 1))

            'Get the first numeric character in the string
            strFirstDigit = Left(strLastDigit, 1)

            'Concatinate to the serial converted
            strSerialConverted = strSerialConverted + strFirstDigit
        Next

        'Turn each digit of strSerialConverted back into a character
        Dim iStrLen2 As Integer = Len(strSerialConverted)

        ' strSerial2 gets exactly one character for each character of s1. s2 must be built to the
        ' same length as s1, ten here, or no key can pass.
        Dim strSerial2 As String

        For i As Integer = 1 To iStrLen2
            ' Each digit becomes Chr(80 + digit). With Left, 'A' (65) gives 6, so that position of
            ' s2 must hold Chr(86).
            strSerial2 = strSerial2 & Chr(80 + CInt(Mid(strSerialConverted, i, 1)))
        Next

        'The final test... Test s2 against strSerial2 and if they match then pass
        If s2 <> strSerial2 Then
            ValidateKeyEmailCapture = False
            Exit Function
        Else
            'If we made it this far then it is a valid key
            Return True
        End If

    End Function


    ''' <summary>
    ''' Same steps as the e-mail capture check, with its own pattern pairs and markers. It uses
    ''' Right instead of Left and base 69 for the checksum.
    ''' </summary>
    Public Function ValidateKeyAdvancedCapture(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        'Fails if any of the keys are blank
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Fails if any of the keys is not 5 characters long
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey2, 2, 1) <> Mid(strKey3, 1, 1) Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey3, 4, 1) <> Mid(strKey4, 4, 1) Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If


        'This is the string that the serial is created from
        Dim strSerial As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        ' s1 and s2 are both ten characters long, so the checksum lengths line up.
        Dim s1 As String = Mid(strKey3, 2, 1) + Mid(strKey1, 5, 1) + Mid(strKey5, 5, 1) + Mid(strKey2, 3, 2) + Mid(strKey1, 1, 1) + Mid(strKey3, 5, 1) + Mid(strKey4, 2, 2) + Mid(strKey5, 2, 1)
        Dim s2 As String = Mid(strKey5, 1, 1) + Mid(strKey2, 1, 1) + Mid(strKey4, 5, 1) + Mid(strKey2, 5, 1) + Mid(strKey4, 1, 1) + Mid(strKey1, 3, 2) + Mid(strKey5, 3, 1) + Mid(strKey3, 3, 1) + Mid(strKey5, 4, 1)

        Dim iChar As Integer

        'Make sure the character at position 5 is K
        iChar = Asc(Mid(s1, 5, 1))
        If iChar <> 75 Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Make sure the character at position 8 is 8
        iChar = Asc(Mid(s1, 8, 1))
        If iChar <> 56 Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Make sure the character at position 9 is Q
        iChar = Asc(Mid(s1, 9, 1))
        If iChar <> 81 Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        'Make sure the character at position 10 is 5
        iChar = Asc(Mid(s1, TRIAL_USER, 1))
        If iChar <> 53 Then
            ValidateKeyAdvancedCapture = False

            Exit Function
        End If

        Dim iStrLen As Integer = Len(s1)

        Dim strSerialConverted As String
        Dim strFirstDigit As String
        Dim strLastDigit As String

        'Loop through the string
        For i As Integer = 1 To iStrLen
            'Convert a character of s1 to a numeric string
            strLastDigit = Asc(Mid(s1, i, 1))

            'Get the last numeric character in the string
            strFirstDigit = Right(strLastDigit, 1)

            'Concatinate to the serial converted
            strSerialConverted = strSerialConverted + strFirstDigit
        Next

        'Turn each digit of strSerialConverted back into a character
        Dim iStrLen2 As Integer = Len(strSerialConverted)

        Dim strSerial2 As String

        For i As Integer = 1 To iStrLen2
            ' Right keeps the last digit of the code, so a digit of 0 is possible. 'K' (75) gives
            ' 5 and Chr(74).
            strSerial2 = strSerial2 & Chr(69 + CInt(Mid(strSerialConverted, i, 1)))
        Next

        'The final test... Test s2 against strSerial2 and if they match then pass
        If s2 <> strSerial2 Then
            ValidateKeyAdvancedCapture = False
            Exit Function
        Else
            'If we made it this far then it is a valid key
            Return True
        End If

    End Function

    ''' <summary>
    ''' Same steps as the e-mail capture check, with Left and base 79. Its markers sit at s1
    ''' positions 3, 6, 8 and 9.
    ''' </summary>
    Public Function ValidateKeyAnalytical(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        'Fails if any of the keys are blank
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Fails if any of the keys is not 5 characters long
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey1, 1, 1) <> Mid(strKey4, 4, 1) Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey5, 3, 1) <> Mid(strKey3, 5, 1) Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        Dim strSerial As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        'These are the portions of which the serial is made
        Dim s1 As String = ""
        ' Position 6 of s1 is taken from strSerial, which is the fourth character of group 1.
        ' strSerial must therefore stay the five groups joined in order.
        Dim s2 As String = ""

        'Piece together the serial
        s1 = Mid(strKey2, 3, 1) + Mid(strKey4, 2, 1) + Mid(strKey3, 3, 1) + Mid(strKey1, 2, 1) + Mid(strKey5, 5, 1) + Mid(strSerial, 4, 1) + Mid(strKey4, 3, 1) + Mid(strKey1, 3, 1) + Mid(strKey3, 5, 1) + Mid(strKey2, 5, 1)
        s2 = Mid(strKey5, 2, 1) + Mid(strKey4, 5, 1) + Mid(strKey5, 4, 1) + Mid(strKey4, 4, 1) + Mid(strKey3, 2, 1) + Mid(strKey2, 4, 1) + Mid(strKey2, 1, 1) + Mid(strKey3, 4, 1) + Mid(strKey3, 1, 1) + Mid(strKey2, 2, 1)

        Dim iChar As Integer

        'Make sure the character at position 9 is S
        iChar = Asc(Mid(s1, 9, 1))
        If iChar <> 83 Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Make sure the character at position 3 is A
        iChar = Asc(Mid(s1, 3, 1))
        If iChar <> 65 Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Make sure the character at position 6 is 1
        iChar = Asc(Mid(s1, 6, 1))
        If iChar <> 49 Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        'Make sure the character at position 8 is 9
        iChar = Asc(Mid(s1, 8, 1))
        If iChar <> 57 Then
            ValidateKeyAnalytical = False

            Exit Function
        End If

        Dim iStrLen As Integer = Len(s1)

        Dim strSerialConverted As String
        Dim strFirstDigit As String
        Dim strLastDigit As String

        'Loop through the string
        For i As Integer = 1 To iStrLen
            'Convert a character of s1 to a numeric string
            strLastDigit = Asc(Mid(s1, i, 1))

            'Get the first numeric character in the string
            strFirstDigit = Left(strLastDigit, 1)

            'Concatinate to the serial converted
            strSerialConverted = strSerialConverted + strFirstDigit
        Next

        'Turn each digit of strSerialConverted back into a character
        Dim iStrLen2 As Integer = Len(strSerialConverted)

        Dim strSerial2 As String

        For i As Integer = 1 To iStrLen2
            ' 'S' (83) gives first digit 8 and Chr(87).
            strSerial2 = strSerial2 & Chr(79 + CInt(Mid(strSerialConverted, i, 1)))
        Next

        'The final test... Test s2 against strSerial2 and if they match then pass
        If s2 <> strSerial2 Then
            ValidateKeyAnalytical = False
            Exit Function
        Else
            'If we made it this far then it is a valid key
            Return True
        End If

    End Function
    ''' <summary>
    ''' Same steps with Right and base 66. Its markers sit at s1 positions 2, 4, 5 and 7.
    ''' </summary>
    Public Function ValidateKeyAPI(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        'Fails if any of the keys are blank
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Fails if any of the keys is not 5 characters long
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey2, 3, 1) <> Mid(strKey3, 3, 1) Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey4, 3, 1) <> Mid(strKey5, 1, 1) Then
            ValidateKeyAPI = False

            Exit Function
        End If

        Dim strSerial As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        'These are the portions of which the serial is made
        Dim s1 As String = ""
        ' s1 and s2 are both ten characters long, as the checksum comparison requires.
        Dim s2 As String = ""

        'Piece together the serial
        s1 = Mid(strKey2, 5, 1) + Mid(strKey4, 1, 1) + Mid(strKey3, 1, 2) + Mid(strKey1, 4, 2) + Mid(strKey4, 4, 1) + Mid(strKey1, 3, 1) + Mid(strKey5, 2, 1) + Mid(strKey3, 5, 1)
        s2 = Mid(strKey5, 3, 1) + Mid(strKey1, 1, 2) + Mid(strKey5, 5, 1) + Mid(strKey3, 4, 1) + Mid(strKey5, 4, 1) + Mid(strKey2, 1, 2) + Mid(strKey4, 2, 1) + Mid(strKey2, 4, 1)

        Dim iChar As Integer

        'Make sure the character at position 4 is T
        iChar = Asc(Mid(s1, 4, 1))
        If iChar <> 84 Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Make sure the character at position 7 is V
        iChar = Asc(Mid(s1, 7, 1))
        If iChar <> 86 Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Make sure the character at position 2 is S
        iChar = Asc(Mid(s1, 2, 1))
        If iChar <> 83 Then
            ValidateKeyAPI = False

            Exit Function
        End If

        'Make sure the character at position 5 is 6
        iChar = Asc(Mid(s1, 5, 1))
        If iChar <> 54 Then
            ValidateKeyAPI = False

            Exit Function
        End If

        Dim iStrLen As Integer = Len(s1)

        Dim strSerialConverted As String
        Dim strFirstDigit As String
        Dim strLastDigit As String

        'Loop through the string
        For i As Integer = 1 To iStrLen
            'Convert a character of s1 to a numeric string
            strLastDigit = Asc(Mid(s1, i, 1))

            'Get the last numeric character in the string
            strFirstDigit = Right(strLastDigit, 1)

            'Concatinate to the serial converted
            strSerialConverted = strSerialConverted + strFirstDigit
        Next

        'Turn each digit of strSerialConverted back into a character
        Dim iStrLen2 As Integer = Len(strSerialConverted)

        Dim strSerial2 As String

        For i As Integer = 1 To iStrLen2
            ' 'T' (84) gives last digit 4 and Chr(70).
            strSerial2 = strSerial2 & Chr(66 + CInt(Mid(strSerialConverted, i, 1)))
        Next

        'The final test... Test s2 against strSerial2 and if they match then pass
        If s2 <> strSerial2 Then
            ValidateKeyAPI = False
            Exit Function
        Else
            'If we made it this far then it is a valid key
            Return True
        End If

    End Function
    ''' <summary>
    ''' Same steps with Right and base 67. Its markers sit at s1 positions 2, 4, 8 and 9.
    ''' </summary>
    Public Function ValidateKeyExternalIndexAddon(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        'Fails if any of the keys are blank
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Fails if any of the keys is not 5 characters long
        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey2, 2, 1) <> Mid(strKey3, 1, 1) Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Fails if pattern of keys doesn't match
        If Mid(strKey4, 1, 1) <> Mid(strKey5, 2, 1) Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        Dim strSerial As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        'These are the portions of which the serial is made
        Dim s1 As String = ""
        ' s1 is built mostly from two-character runs, still ten characters in all to match the ten
        ' of s2.
        Dim s2 As String = ""

        'Piece together the serial
        s1 = Mid(strKey4, 5, 1) + Mid(strKey1, 2, 2) + Mid(strKey2, 4, 2) + Mid(strKey4, 2, 2) + Mid(strKey3, 3, 2) + Mid(strKey5, 3, 1)
        s2 = Mid(strKey1, 1, 1) + Mid(strKey2, 3, 1) + Mid(strKey1, 4, 1) + Mid(strKey5, 1, 1) + Mid(strKey3, 5, 1) + Mid(strKey2, 1, 1) + Mid(strKey3, 2, 1) + Mid(strKey1, 5, 1) + Mid(strKey4, 4, 1) + Mid(strKey5, 4, 1)

        Dim iChar As Integer

        'Make sure the character at position 8 is N
        iChar = Asc(Mid(s1, 8, 1))
        If iChar <> 78 Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Make sure the character at position 4 is A
        iChar = Asc(Mid(s1, 4, 1))
        If iChar <> 65 Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Make sure the character at position 2 is S
        iChar = Asc(Mid(s1, 2, 1))
        If iChar <> 83 Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        'Make sure the character at position 9 is 9
        iChar = Asc(Mid(s1, 9, 1))
        If iChar <> 57 Then
            ValidateKeyExternalIndexAddon = False

            Exit Function
        End If

        Dim iStrLen As Integer = Len(s1)

        Dim strSerialConverted As String
        Dim strFirstDigit As String
        Dim strLastDigit As String

        'Loop through the string
        For i As Integer = 1 To iStrLen
            'Convert a character of s1 to a numeric string
            strLastDigit = Asc(Mid(s1, i, 1))

            'Get the last numeric character in the string
            strFirstDigit = Right(strLastDigit, 1)

            'Concatinate to the serial converted
            strSerialConverted = strSerialConverted + strFirstDigit
        Next

        'Turn each digit of strSerialConverted back into a character
        Dim iStrLen2 As Integer = Len(strSerialConverted)

        Dim strSerial2 As String

        For i As Integer = 1 To iStrLen2
            ' 'N' (78) gives last digit 8 and Chr(75).
            strSerial2 = strSerial2 & Chr(67 + CInt(Mid(strSerialConverted, i, 1)))
        Next

        'The final test... Test s2 against strSerial2 and if they match then pass
        If s2 <> strSerial2 Then
            ValidateKeyExternalIndexAddon = False
            Exit Function
        Else
            'If we made it this far then it is a valid key
            Return True
        End If

    End Function

End Module
