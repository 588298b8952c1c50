' Checks five-part product keys, one function per key kind, each returning True only when a key
' passes all of that kind's checks. Every function first requires five non-blank parts of exactly
' five characters, with fixed pairs of positions that must hold the same character across parts.
' It then copies ten characters into MAIN1 and ten into MAIN2 from fixed positions, and requires
' some MAIN1 characters, in most functions including the one at TRIAL_USER, to have codes within a
' range. It rebuilds a check string from the last decimal digit of each MAIN1 character code plus
' a per-function offset, and the key passes only if that string equals MAIN2.
#Region "Imports"
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports DevExpress.XtraRichEdit.API.Native
Imports System.DirectoryServices
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.Data.OleDb

#End Region

Partial Module MainModule

#Region "Validate Keys"
    ''' <summary>
    ''' Uses digit offset 65 and range-checks three MAIN1 positions; any exception inside the Try is
    ''' caught and the function ends with its default result False.
    ''' </summary>
    Public Function ValidateKeyMelranexDigitalsignature(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Try

            ' Blank or all-space parts are rejected before any Mid call depends on five characters
            ' being present.
            If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
                Return False
            End If

            If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
                Return False
            End If

            If Mid(strKey1, 5, 1) <> Mid(strKey4, 3, 1) Then
                Return False
            End If
            If Mid(strKey1, 2, 1) <> Mid(strKey5, 3, 1) Then
                Return False
            End If

            Dim strKEY As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

            ' Codes 66 to 77 allow only B through M, whose last digits run 6 to 9 and then 0 to 7.
            Dim ArrCHAR_MIN = 66 'BASE 66 ,CHAR "B" 
            Dim ArrCHAR_MAX = 77
            Dim i, A As Integer

            Dim VALIDATIONKEY As String
            Dim KEYS As String = ""
            Dim MAIN1 As String = ""
            Dim MAIN2 As String = ""

            ' Each Mid takes one character from a fixed position, so changing any position here or
            ' in MAIN2 changes which keys pass.
            MAIN1 = Mid(strKey1, 4, 1) & Mid(strKey5, 4, 1) & Mid(strKey1, 1, 1) & Mid(strKey2, 1, 1) & Mid(strKey5, 1, 1) & Mid(strKey4, 2, 1) & Mid(strKey2, 3, 1) & Mid(strKey2, 5, 1) & Mid(strKey5, 2, 1) & Mid(strKey3, 4, 1)

            MAIN2 = Mid(strKey4, 4, 1) & Mid(strKey2, 4, 1) & Mid(strKey1, 2, 1) & Mid(strKey3, 1, 1) & Mid(strKey4, 3, 1) & Mid(strKey5, 5, 1) & Mid(strKey1, 3, 1) & Mid(strKey3, 5, 1) & Mid(strKey3, 3, 1) & Mid(strKey2, 2, 1)

            ' Only positions 4, 6 and TRIAL_USER of MAIN1 are range-checked; the other source
            ' characters may be anything, since only the last digit of their code is used.
            A = Asc(Mid(MAIN1, 4, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, 6, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, TRIAL_USER, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            ' Asc gives an Integer, which Right turns into text and cuts to its last character,
            ' e.g. 'B' is 66 giving '6' and 'Z' is 90 giving '0'.
            For i = 1 To Len(MAIN1)
                KEYS += Microsoft.VisualBasic.Right(Asc(Mid(MAIN1, i, 1)), 1)
            Next

            For i = 1 To Len(KEYS)
                ' Mid returns a one-digit string that VB converts to a number for the addition, so
                ' '6' gives Chr(71), 'G'; offset 65 maps digits 0 to 9 onto A to J.
                VALIDATIONKEY += Chr(65 + Mid(KEYS, i, 1))
            Next

            ' MAIN2 must equal the rebuilt string character for character, so one wrong check
            ' character fails the key.
            If MAIN2 <> VALIDATIONKEY Then
                Return False
            End If

            Return True
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Same scheme as the function above, with different positions, four range-checked MAIN1
    ''' positions and digit offset 80.
    ''' </summary>
    Public Function ValidateKeyMelranexConcurrentlicense(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Try

            If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
                Return False
            End If

            If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
                Return False
            End If
            ' Part 1 character 2 must equal part 3 character 3, and part 2 character 3 must equal
            ' part 5 character 5.
            If Mid(strKey1, 2, 1) <> Mid(strKey3, 3, 1) Then
                Return False
            End If
            If Mid(strKey2, 3, 1) <> Mid(strKey5, 5, 1) Then
                Return False
            End If

            If Mid(strKey2, 3, 1) <> Mid(strKey5, 5, 1) Then
                Return False
            End If

            If Mid(strKey2, 3, 1) <> Mid(strKey5, 5, 1) Then
                Return False
            End If

            Dim strKEY As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

            Dim ArrCHAR_MIN = 66 'BASE 66 ,CHAR "B" 
            Dim ArrCHAR_MAX = 77
            Dim i, A As Integer

            Dim VALIDATIONKEY As String
            Dim KEYS As String = ""
            Dim MAIN1 As String = ""
            Dim MAIN2 As String = ""

            MAIN1 = Mid(strKey2, 1, 1) & Mid(strKey3, 1, 1) & Mid(strKey5, 3, 1) & Mid(strKey1, 3, 1) & Mid(strKey2, 3, 1) & Mid(strKey3, 5, 1) & Mid(strKey2, 5, 1) & Mid(strKey5, 1, 1) & Mid(strKey1, 5, 1) & Mid(strKey4, 5, 1)

            ' The last Mid takes two characters, positions 3 and 4 of part 4, so MAIN2 still holds
            ' ten characters to compare with the ten-character check string.
            MAIN2 = Mid(strKey3, 4, 1) & Mid(strKey1, 4, 1) & Mid(strKey4, 1, 1) & Mid(strKey5, 4, 1) & Mid(strKey2, 2, 1) & Mid(strKey2, 4, 1) & Mid(strKey1, 1, 1) & Mid(strKey3, 2, 1) & Mid(strKey4, 3, 2)


            A = Asc(Mid(MAIN1, 9, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, 4, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If


            A = Asc(Mid(MAIN1, 6, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, TRIAL_USER, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            For i = 1 To Len(MAIN1)
                KEYS += Microsoft.VisualBasic.Right(Asc(Mid(MAIN1, i, 1)), 1)
            Next

            For i = 1 To Len(KEYS)
                ' Offset 80 maps digits 0 to 9 onto P to Y, e.g. '6' gives Chr(86), 'V'.
                VALIDATIONKEY += Chr(80 + Mid(KEYS, i, 1))
            Next

            If MAIN2 <> VALIDATIONKEY Then
                Return False
            End If
            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Uses offset 65 like the first function but its own positions; exceptions inside the Try
    ''' again end in False.
    ''' </summary>
    Public Function ValidateKeyMelranexConcurrentlicense_SB(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Try

            If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
                Return False
            End If

            If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
                Return False
            End If
            ' Part 2 character 1 must equal part 4 character 1, and part 4 character 2 must equal
            ' part 5 character 5.
            If Mid(strKey2, 1, 1) <> Mid(strKey4, 1, 1) Then
                Return False
            End If
            If Mid(strKey4, 2, 1) <> Mid(strKey5, 5, 1) Then
                Return False
            End If

            Dim strKEY As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

            Dim ArrCHAR_MIN = 66 'BASE 66 ,CHAR "B" 
            Dim ArrCHAR_MAX = 77
            Dim i, A As Integer

            Dim VALIDATIONKEY As String
            Dim KEYS As String = ""
            Dim MAIN1 As String = ""
            Dim MAIN2 As String = ""

            ' Part 5 character 2 fills both MAIN1 positions 6 and 10, so MAIN2 positions 6 and 10
            ' must hold the same check character.
            MAIN1 = Mid(strKey2, 5, 1) & Mid(strKey1, 1, 1) & Mid(strKey2, 1, 1) & Mid(strKey3, 1, 1) & Mid(strKey4, 4, 1) & Mid(strKey5, 2, 1) & Mid(strKey1, 4, 1) & Mid(strKey5, 1, 1) & Mid(strKey2, 2, 1) & Mid(strKey5, 2, 1)

            MAIN2 = Mid(strKey2, 4, 1) & Mid(strKey5, 3, 1) & Mid(strKey1, 2, 1) & Mid(strKey1, 3, 1) & Mid(strKey3, 4, 1) & Mid(strKey3, 2, 1) & Mid(strKey5, 5, 1) & Mid(strKey4, 3, 1) & Mid(strKey2, 3, 1) & Mid(strKey5, 4, 1)

            ' Here positions 6, 8 and TRIAL_USER of MAIN1 are range-checked.
            A = Asc(Mid(MAIN1, 6, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, 8, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            A = Asc(Mid(MAIN1, TRIAL_USER, 1))

            If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
                Return False
            End If

            For i = 1 To Len(MAIN1)
                KEYS += Microsoft.VisualBasic.Right(Asc(Mid(MAIN1, i, 1)), 1)
            Next

            For i = 1 To Len(KEYS)
                VALIDATIONKEY += Chr(65 + Mid(KEYS, i, 1))
            Next

            If MAIN2 <> VALIDATIONKEY Then
                Return False
            End If

            Return True
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Unlike the three above, this has no Try block and no TRIAL_USER check; only MAIN1 position 8
    ''' is range-checked.
    ''' </summary>
    Public Function ValidateKeyMelranexUltimateNFR(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If

        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            Return False
        End If

        If Mid(strKey3, 1, 1) <> Mid(strKey5, 1, 1) Then
            Return False
        End If

        If Mid(strKey1, 5, 1) <> Mid(strKey3, 3, 1) Then
            Return False
        End If

        Dim strKEY As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        ' Codes 65 to 76 are A through L, whose last digits run 5 to 9 and then 0 to 6.
        Dim ArrCHAR_MIN = 65
        Dim ArrCHAR_MAX = 76
        Dim i, A As Integer

        Dim VALIDATIONKEY As String
        Dim KEYS As String = ""
        Dim MAIN1 As String = ""
        Dim MAIN2 As String = ""

        MAIN1 = Mid(strKey2, 1, 1) & Mid(strKey3, 1, 1) & Mid(strKey1, 1, 1) & Mid(strKey2, 5, 1) & Mid(strKey3, 5, 1) & Mid(strKey1, 2, 1) & Mid(strKey4, 1, 1) & Mid(strKey4, 4, 1) & Mid(strKey2, 2, 1) & Mid(strKey4, 2, 1)

        ' Part 3 character 3 is MAIN2 position 9 and is also tied to part 1 character 5 above, so
        ' both must equal the check character derived from MAIN1 position 9, part 2 character 2.
        MAIN2 = Mid(strKey2, 3, 1) & Mid(strKey2, 4, 1) & Mid(strKey1, 3, 1) & Mid(strKey3, 2, 1) & Mid(strKey3, 4, 1) & Mid(strKey1, 4, 1) & Mid(strKey5, 2, 1) & Mid(strKey4, 3, 1) & Mid(strKey3, 3, 1) & Mid(strKey5, 3, 1)

        A = Asc(Mid(MAIN1, 8, 1))

        If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
            Return False
        End If

        For i = 1 To Len(MAIN1)
            KEYS += Microsoft.VisualBasic.Right(Asc(Mid(MAIN1, i, 1)), 1)
        Next

        For i = 1 To Len(KEYS)
            ' Offset 68 maps digits 0 to 9 onto D to M, e.g. 'A' (65) gives digit 5 and Chr(73),
            ' 'I'.
            VALIDATIONKEY += Chr(68 + Mid(KEYS, i, 1))
        Next

        If MAIN2 <> VALIDATIONKEY Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same range and offset as the function above but other positions, with four range-checked
    ''' MAIN1 positions including TRIAL_USER; with no Try block, any exception reaches the caller.
    ''' </summary>
    Public Function ValidateKeyMelranexUltimate(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean

        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Then
            Return False
        End If

        If Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            Return False
        End If

        ' Part 1 character 3 must equal part 2 character 4, and part 3 character 3 must equal part
        ' 4 character 2.
        If Mid(strKey1, 3, 1) <> Mid(strKey2, 4, 1) Then
            Return False
        End If

        If Mid(strKey3, 3, 1) <> Mid(strKey4, 2, 1) Then
            Return False
        End If

        Dim strKEY As String = strKey1 & strKey2 & strKey3 & strKey4 & strKey5

        Dim ArrCHAR_MIN = 65
        Dim ArrCHAR_MAX = 76
        Dim i, A As Integer

        Dim VALIDATIONKEY As String
        Dim KEYS As String = ""
        Dim MAIN1 As String = ""
        Dim MAIN2 As String = ""

        MAIN1 = Mid(strKey2, 1, 1) & Mid(strKey1, 1, 1) & Mid(strKey3, 1, 1) & Mid(strKey1, 4, 1) & Mid(strKey1, 5, 1) & Mid(strKey2, 5, 1) & Mid(strKey3, 2, 1) & Mid(strKey4, 5, 1) & Mid(strKey4, 2, 1) & Mid(strKey3, 4, 1)

        ' MAIN2 position 4 is part 1 character 3, already tied to part 2 character 4, so both are
        ' fixed by the check character from MAIN1 position 4, part 1 character 4.
        MAIN2 = Mid(strKey4, 1, 1) & Mid(strKey1, 2, 1) & Mid(strKey3, 5, 1) & Mid(strKey1, 3, 1) & Mid(strKey4, 3, 1) & Mid(strKey4, 4, 1) & Mid(strKey2, 2, 1) & Mid(strKey5, 3, 1) & Mid(strKey2, 3, 1) & Mid(strKey5, 2, 1)

        A = Asc(Mid(MAIN1, 4, 1))

        If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
            Return False
        End If

        A = Asc(Mid(MAIN1, 6, 1))

        If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
            Return False
        End If

        A = Asc(Mid(MAIN1, 8, 1))

        If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
            Return False
        End If

        ' Mid past the ten characters of MAIN1 returns an empty string and Asc then throws, so
        ' TRIAL_USER must lie between 1 and 10 for this check to run.
        A = Asc(Mid(MAIN1, TRIAL_USER, 1))

        If A < ArrCHAR_MIN Or A > ArrCHAR_MAX Then
            Return False
        End If

        For i = 1 To Len(MAIN1)
            KEYS += Microsoft.VisualBasic.Right(Asc(Mid(MAIN1, i, 1)), 1)
        Next

        For i = 1 To Len(KEYS)
            VALIDATIONKEY += Chr(68 + Mid(KEYS, i, 1))
        Next

        If MAIN2 <> VALIDATIONKEY Then
            Return False
        End If

        Return True

    End Function

#End Region


End Module
