Imports System.Data.SQLite

Partial Public Class Utilities

    ''' <summary>
    ''' Decrypts the words in the string array.
    ''' </summary>
    ''' <param name="sEWord"></param>
    ''' <returns></returns>
    Public Shared Function DecryptWord(sEWord() As String) As String()

        ' Each element is decoded on its own by the single-string overload, so every word picks
        ' its own key from its own length. The output keeps the input order, and an empty array
        ' gives an empty array.
        Dim decList As New List(Of String)

        For Each w In sEWord
            decList.Add(DecryptWord(w))
        Next

        Return decList.ToArray

    End Function

    ''' <summary>
    ''' Encrypts the words in the string array.
    ''' </summary>
    ''' <param name="sWord"></param>
    ''' <returns></returns>
    Public Shared Function EncryptWord(sWord() As String) As String()

        ' Each element is encoded on its own by the single-string overload, so words of different
        ' lengths get different shift pairs. The output keeps the input order and can be passed
        ' back to the array form of DecryptWord.
        Dim encList As New List(Of String)

        For Each w In sWord
            encList.Add(EncryptWord(w))
        Next

        Return encList.ToArray

    End Function

    ''' <summary>
    ''' Turns every character code into a base-52 digit taken from baseconvert, which has no vowels.
    ''' The quotient becomes a vowel prefix, so vowels act as markers in the output. The shift
    ''' applied before the split alternates between adding iAdder and subtracting iMinuser.
    ''' </summary>
    Public Shared Function EncryptWord(sWord As String) As String

        Dim sEWord As String = String.Empty
        Dim iAdder As Integer = 0
        Dim iMinuser As Integer = 0
        Dim baseconvert As String = "bcdfg0hjkl1mnpq2rst3vwx4yzBC5DFG6HJ7KL8MNP9QRSTVWXYZ"
        Dim iRotator As Integer = 0
        Dim iCurChar As Integer = 0
        Dim iQuotient As Integer = 0
        Dim iRemainder As Integer = 0
        Dim sExtraPts As String = sEWord
        Dim cCurChar As Char = CChar(String.Empty)

        ' The shift pair depends only on the input length, and DecryptWord rebuilds the same table
        ' from the encoded text, so the two tables must stay identical. For example, a length of 2
        ' picks add 1 and subtract 5, and a length of 20 picks add 29 and subtract 31.
        Dim loop1 As Integer = sWord.Length
        If loop1 < 3 Then
            iAdder = 1
            iMinuser = 5
        ElseIf loop1 < 5 Then
            iAdder = 3
            iMinuser = 7
        ElseIf loop1 < 6 Then
            iAdder = 5
            iMinuser = 11
        ElseIf loop1 < 7 Then
            iAdder = 7
            iMinuser = 13
        ElseIf loop1 < 8 Then
            iAdder = 11
            iMinuser = 17
        ElseIf loop1 < 9 Then
            iAdder = 13
            iMinuser = 19
        ElseIf loop1 < 10 Then
            iAdder = 17
            iMinuser = 23
        ElseIf loop1 < 11 Then
            iAdder = 23
            iMinuser = 29
        ElseIf loop1 < 67 Then
            iAdder = 29
            iMinuser = 31
        ElseIf loop1 < 113 Then
            iAdder = 13
            iMinuser = 19
        ElseIf loop1 < 199 Then
            iAdder = 3
            iMinuser = 7
        ElseIf loop1 < 307 Then
            iAdder = 23
            iMinuser = 29
        ElseIf loop1 < 539 Then
            iAdder = 7
            iMinuser = 13
        ElseIf loop1 < 852 Then
            iAdder = 11
            iMinuser = 17
        ElseIf loop1 < 1067 Then
            iAdder = 29
            iMinuser = 31
        ElseIf loop1 >= 1067 Then
            iAdder = 13
            iMinuser = 19
        End If

        For i As Integer = 0 To sWord.Length - 1
            iCurChar = Asc(CChar(sWord.Substring(i, 1)))

            ' Codes 128 to 159 are moved through ConvertToMac to a larger value before the shift.
            ' DecryptWord undoes this only when the unshifted result is above 255.
            If iCurChar >= 128 And iCurChar <= 159 Then iCurChar = ConvertToMac(iCurChar)

            ' Below 32, only tab, line feed, form feed and carriage return produce output: a
            ' two-letter token that begins with an uppercase vowel. The token is chosen by the
            ' parity of the string position i, not iRotator. Any other code below 32 adds nothing,
            ' and no token advances iRotator.
            If iCurChar < 32 Then
                If i Mod 2 = 0 Then
                    Select Case iCurChar
                        Case 9
                            sEWord &= "Ay"
                        Case 10
                            sEWord &= "Id"
                        Case 12
                            sEWord &= "Ov"
                        Case 13
                            sEWord &= "Ew"
                    End Select
                Else
                    Select Case iCurChar
                        Case 9
                            sEWord &= "Ur"
                        Case 10
                            sEWord &= "Op"
                        Case 12
                            sEWord &= "Ij"
                        Case 13
                            sEWord &= "Al"
                    End Select
                End If
            Else
                iQuotient = 0
                ' Printable characters alternate: the 1st, 3rd and so on add iAdder, and the 2nd,
                ' 4th and so on subtract iMinuser.
                If iRotator Mod 2 = 0 Then
                    iCurChar = iCurChar + iAdder
                Else
                    iCurChar = iCurChar - iMinuser
                End If
                ' Worked example for "Hi" (adder 1, minuser 5): 'H' is 72, plus 1 gives 73, which
                ' is quotient 1 and remainder 21, so "e" then "w". 'i' is 105, minus 5 gives 100,
                ' which is quotient 1 and remainder 48, so "u" then "W". The result is "ewuW". A
                ' quotient of 0 writes no prefix.
                iQuotient = iCurChar \ baseconvert.Length
                iRemainder = iCurChar Mod baseconvert.Length
                ' The even and odd positions use different vowel tables for quotients 1 to 3
                ' (e/a/u against u/i/e). DecryptWord picks the table by the same iRotator parity.
                If iRotator Mod 2 = 0 Then
                    Select Case iQuotient
                        Case 1
                            sEWord &= "e"
                        Case 2
                            sEWord &= "a"
                        Case 3
                            sEWord &= "u"
                        ' A quotient above 3 is written as "o" plus three characters, one per
                        ' digit of the zero-padded quotient. On even positions, digit d is stored
                        ' at index d*5, d and d*3. For example, 8364+1=8365 gives quotient 160 and
                        ' remainder 45, which becomes "o0hb" then "S".
                        Case Is > 3
                            sEWord &= "o"
                            ' The three digit characters sit at positions 0 to 2. The appended
                            ' code characters land at positions 3 to 5, which is the slice written
                            ' out below.
                            sExtraPts = iQuotient.ToString("000")
                            For x As Integer = 0 To 2
                                Select Case x
                                    Case 0
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 5, 1)
                                    Case 1
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 1, 1)
                                    Case 2
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 3, 1)
                                End Select
                            Next
                            sEWord &= sExtraPts.Substring(3, 3)
                    End Select
                Else
                    Select Case iQuotient
                        Case 1
                            sEWord &= "u"
                        Case 2
                            sEWord &= "i"
                        Case 3
                            sEWord &= "e"
                        ' On odd positions, the digit weights are 3, 5 and 1, the reverse order of
                        ' the even case. DecryptWord divides by the same weights.
                        Case Is > 3
                            sEWord &= "o"
                            sExtraPts = iQuotient.ToString("000")
                            For x As Integer = 0 To 2
                                Select Case x
                                    Case 0
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 3, 1)
                                    Case 1
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 5, 1)
                                    Case 2
                                        sExtraPts &= baseconvert.Substring(CInt(sExtraPts.Substring(x, 1)) * 1, 1)
                                End Select
                            Next
                            sEWord &= sExtraPts.Substring(3, 3)
                    End Select
                End If
                ' The remainder character always ends the encoding of a printable character.
                ' DecryptWord treats it as the signal to rebuild and emit one character.
                sEWord &= baseconvert.Substring(iRemainder, 1)
                ' Only printable characters advance the rotator, so control tokens never change
                ' the add/subtract parity of what follows.
                iRotator += 1
            End If
        Next
        EncryptWord = sEWord
    End Function

    ''' <summary>
    ''' Makes two passes over the text. The first recounts the encoded characters to choose the
    ''' shift pair. The second reverses the quotient/remainder split and the alternating shift.
    ''' </summary>
    Public Shared Function DecryptWord(sEWord As String) As String

        'the basic decipher just decodes what was done in reverse in the 
        'encipher. This should be obvious to everyone
        Dim sWord As String = String.Empty
        Dim iAdder As Integer = 0
        Dim iMinuser As Integer = 0
        Dim baseconvert As String = "bcdfg0hjkl1mnpq2rst3vwx4yzBC5DFG6HJ7KL8MNP9QRSTVWXYZ"
        Dim iRotator As Integer = 0
        Dim iCurChar As Integer = 0
        Dim sCurChar As String = String.Empty
        Dim iLength As Integer = 0
        Dim iCntr As Integer = 0
        Dim iQuotient As Integer = 0
        Dim x As Integer = 0
        Dim cCurChar As Char = CChar(String.Empty)

        ' Empty input returns at once, before any key is chosen.
        If sEWord.Length = 0 Then Return String.Empty

        Try

            For i As Integer = 0 To sEWord.Length - 1
                cCurChar = CChar(sEWord.Substring(i, 1))

                ' Lowercase a, e, u and i are quotient prefixes and are not counted. An uppercase
                ' vowel starts a control token: it counts once and its second letter is skipped.
                ' An "o" skips its three-character triplet. Any other character is a remainder,
                ' which counts once.
                If cCurChar = "a" Or cCurChar = "e" Or cCurChar = "u" Or cCurChar = "i" Then
                ElseIf "AEIOU".Contains(cCurChar) Then
                    i += 1
                    iLength += 1
                ElseIf cCurChar = "o" Then
                    i += 3
                Else
                    iLength += 1
                End If
            Next

            ' Same length table as in EncryptWord; the two must match for the shifts to reverse.
            Select Case iLength
                Case Is < 3
                    iAdder = 1
                    iMinuser = 5
                Case Is < 5
                    iAdder = 3
                    iMinuser = 7
                Case Is < 6
                    iAdder = 5
                    iMinuser = 11
                Case Is < 7
                    iAdder = 7
                    iMinuser = 13
                Case Is < 8
                    iAdder = 11
                    iMinuser = 17
                Case Is < 9
                    iAdder = 13
                    iMinuser = 19
                Case Is < 10
                    iAdder = 17
                    iMinuser = 23
                Case Is < 11
                    iAdder = 23
                    iMinuser = 29
                Case Is < 67
                    iAdder = 29
                    iMinuser = 31
                Case Is < 113
                    iAdder = 13
                    iMinuser = 19
                Case Is < 199
                    iAdder = 3
                    iMinuser = 7
                Case Is < 307
                    iAdder = 23
                    iMinuser = 29
                Case Is < 539
                    iAdder = 7
                    iMinuser = 13
                Case Is < 852
                    iAdder = 11
                    iMinuser = 17
                Case Is < 1067
                    iAdder = 29
                    iMinuser = 31
                Case Is >= 1067
                    iAdder = 13
                    iMinuser = 19
            End Select

            Dim sOStep As String = String.Empty

            For i As Integer = 0 To sEWord.Length - 1
                If sWord.Length > 0 Then
                    If sWord.Last = "y" Then
                        sOStep = String.Empty
                    End If
                End If
                cCurChar = CChar(sEWord.Substring(i, 1))
                ' The second letter of the token decides the character. For example, "Ay" is a tab
                ' and "Al" a carriage return, "Id" and "Op" are line feeds, and "Ij" and "Ov" are
                ' form feeds.
                If "AEIOU".Contains(cCurChar) Then
                    i += 1
                    Select Case cCurChar
                        Case "A"c
                            If CChar(sEWord.Substring(i, 1)) = "y" Then
                                sWord &= vbTab
                            Else
                                sWord &= vbCr
                            End If
                        Case "E"c
                            If CChar(sEWord.Substring(i, 1)) = "w" Then
                                sWord &= vbCr
                            End If
                        Case "I"c
                            If CChar(sEWord.Substring(i, 1)) = "d" Then
                                sWord &= vbLf
                            Else
                                sWord &= vbFormFeed
                            End If
                        Case "O"c
                            If CChar(sEWord.Substring(i, 1)) = "p" Then
                                sWord &= vbLf
                            Else
                                sWord &= vbFormFeed
                            End If
                        Case "U"c
                            If CChar(sEWord.Substring(i, 1)) = "r" Then
                                sWord &= vbTab
                            End If
                    End Select
                Else
                    ' Prefix letters only set iQuotient. The character is emitted when its
                    ' remainder letter arrives, using the same parity table that EncryptWord used.
                    If iRotator Mod 2 = 0 Then
                        Select Case cCurChar
                            Case "a"
                                iQuotient = 2
                            Case "e"
                                iQuotient = 1
                            Case "u"
                                iQuotient = 3
                            Case "o"
                                ' Each triplet character's index is divided by its weight to get
                                ' back one digit. For "0hb", the indexes 5/5, 6/1 and 0/3 give
                                ' "160", which is read as quotient 160.
                                sOStep = sEWord.Substring(i + 1, 3)
                                For x = 0 To 2
                                    Select Case x
                                        Case 0
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 5).ToString
                                        Case 1
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 1).ToString
                                        Case 2
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 3).ToString
                                    End Select
                                Next
                                iQuotient = CInt(sOStep.Substring(3, 3))
                                ' Skips the triplet so the next pass of the loop reads the
                                ' remainder character.
                                i += 3

                            Case Else
                                ' Rebuilds the shifted code as quotient*52 + remainder index, then
                                ' reverses the shift. For "ew", 1*52+21=73, and 73-1 gives 72,
                                ' which is 'H'.
                                iCurChar = iQuotient * baseconvert.Length + baseconvert.IndexOf(cCurChar, 0)
                                If iRotator Mod 2 = 0 Then
                                    ' Values above 255 can only have come from ConvertToMac, so
                                    ' they are mapped back. In the earlier example,
                                    ' 160*52+45-1=8364 becomes 128.
                                    If iCurChar - iAdder > 255 Then
                                        sWord &= Chr(ConvertFromMac(iCurChar - iAdder))
                                    Else
                                        sWord &= Chr(iCurChar - iAdder)
                                    End If
                                Else
                                    If iCurChar + iMinuser > 255 Then
                                        sWord &= Chr(ConvertFromMac(iCurChar + iMinuser))
                                    Else
                                        sWord &= Chr(iCurChar + iMinuser)
                                    End If
                                End If
                                ' Resets the quotient so that a following character with no prefix
                                ' decodes with quotient 0.
                                iQuotient = 0
                                iRotator += 1
                        End Select
                    Else
                        ' Odd-position prefixes: u, i and e stand for 1, 2 and 3, mirroring
                        ' EncryptWord's odd table.
                        Select Case cCurChar
                            Case "u"
                                iQuotient = 1
                            Case "i"
                                iQuotient = 2
                            Case "e"
                                iQuotient = 3
                            Case "o"
                                sOStep = sEWord.Substring(i + 1, 3)
                                For x = 0 To 2
                                    Select Case x
                                        Case 0
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 3).ToString
                                        Case 1
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 5).ToString
                                        Case 2
                                            sOStep &= CInt(baseconvert.IndexOf(sOStep.Substring(x, 1)) / 1).ToString
                                    End Select
                                Next
                                iQuotient = CInt(sOStep.Substring(3, 3))
                                i += 3

                            Case Else
                                iCurChar = iQuotient * baseconvert.Length + baseconvert.IndexOf(cCurChar, 0)
                                If iRotator Mod 2 = 0 Then
                                    If iCurChar - iAdder > 255 Then
                                        sWord &= Chr(ConvertFromMac(iCurChar - iAdder))
                                    Else
                                        sWord &= Chr(iCurChar - iAdder)
                                    End If
                                Else
                                    If iCurChar + iMinuser > 255 Then
                                        sWord &= Chr(ConvertFromMac(iCurChar + iMinuser))
                                    Else
                                        sWord &= Chr(iCurChar + iMinuser)
                                    End If
                                End If
                                iQuotient = 0
                                iRotator += 1
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            ' Malformed input, such as a triplet cut short at the end, makes Substring throw. The
            ' text decoded so far is kept and this message is appended instead of raising the
            ' exception.
            sWord &= "ErrorError:'" & sEWord & "' does not appear to be encrypted correctly."
        End Try

        DecryptWord = sWord
    End Function
    ''' <summary>
    ''' Reverse of ConvertToMac for its 27 mapped values. Any other input, including any value above
    ''' 255 that is not in the table, returns 191.
    ''' </summary>
    Private Shared Function ConvertFromMac(ChrValue As Integer) As Integer
        Select Case ChrValue
            Case 8364 : Return 128
            Case 8218 : Return 130
            Case 402 : Return 131
            Case 8222 : Return 132
            Case 8230 : Return 133
            Case 8224 : Return 134
            Case 8225 : Return 135
            Case 710 : Return 136
            Case 8240 : Return 137
            Case 352 : Return 138
            Case 8248 : Return 139
            Case 338 : Return 140
            Case 381 : Return 142
            Case 8216 : Return 145
            Case 8217 : Return 146
            Case 8220 : Return 147
            Case 8221 : Return 148
            Case 8226 : Return 149
            Case 8211 : Return 150
            Case 8212 : Return 151
            Case 732 : Return 152
            Case 8482 : Return 153
            Case 353 : Return 154
            Case 8250 : Return 155
            Case 339 : Return 156
            Case 382 : Return 158
            Case 376 : Return 159
            Case Else : Return 191
        End Select
    End Function

    ''' <summary>
    ''' Maps 27 of the codes from 128 to 159 to larger values. 129, 141, 143, 144 and 157 fall to
    ''' 191, so DecryptWord gives back 191 for them.
    ''' </summary>
    Private Shared Function ConvertToMac(ChrValue As Integer) As Integer
        Select Case ChrValue
            Case 128 : Return 8364
            Case 130 : Return 8218
            Case 131 : Return 402
            Case 132 : Return 8222
            Case 133 : Return 8230
            Case 134 : Return 8224
            Case 135 : Return 8225
            Case 136 : Return 710
            Case 137 : Return 8240
            Case 138 : Return 352
            Case 139 : Return 8248
            Case 140 : Return 338
            Case 142 : Return 381
            Case 145 : Return 8216
            Case 146 : Return 8217
            Case 147 : Return 8220
            Case 148 : Return 8221
            Case 149 : Return 8226
            Case 150 : Return 8211
            Case 151 : Return 8212
            Case 152 : Return 732
            Case 153 : Return 8482
            Case 154 : Return 353
            Case 155 : Return 8250
            Case 156 : Return 339
            Case 158 : Return 382
            Case 159 : Return 376
            Case Else : Return 191
        End Select
    End Function


    ''' <summary>
    ''' Expects four "|"-separated integers in R|G|B|A order. Fewer than four parts or a non-numeric
    ''' part throws, and Color.FromArgb throws for values outside 0 to 255.
    ''' </summary>
    Public Shared Function ColorFromMasterThemeSettingValue(settingValue As String)



        'Setting value: R|G|B|A
        Dim settingArray As String() = settingValue.Split("|"c)

        ' Color.FromArgb takes alpha first, so the fourth field is passed first. For example,
        ' "255|0|0|128" gives red at alpha 128.
        Dim colorValue As Color = Color.FromArgb(CInt(settingArray(3)),
                                                CInt(settingArray(0)),
                                                CInt(settingArray(1)),
                                                CInt(settingArray(2)))

        Return colorValue

    End Function

    ''' <summary>
    ''' Appends a LIKE filter on selectionField to queryPrefix, which should already end where a
    ''' condition can follow. It then sets the command text and adds one parameter per term. The
    ''' optional flag also filters on DeletedFlag = 0.
    ''' </summary>
    Public Shared Sub ConfigureSqlCommandForSearching(queryPrefix As String, criteria As String, selectionField As String, ByRef sql As SQLiteCommand, Optional includeDeletedFlag As Boolean = True)
        Dim criteriaList As String() = Nothing

        ' A quoted phrase, or text with neither a space nor "+", is searched as a single term.
        ' Empty criteria land here too and bind "%%".
        If (criteria.StartsWith("""") And criteria.EndsWith("""")) Or (Not criteria.Contains(" ") And Not criteria.Contains("+")) Then
            ' Removes every double quote, not only the enclosing pair, so '"red blue"' searches
            ' for the phrase "red blue".
            criteria = criteria.Replace("""", "")

            queryPrefix &= selectionField & " LIKE @Criteria "
            If includeDeletedFlag Then queryPrefix &= "AND DeletedFlag = 0"
        ElseIf criteria.Contains(" ") Then
            ' RemoveEmptyEntries keeps repeated spaces from producing empty terms that would match
            ' everything.
            criteriaList = criteria.Split(New Char() {CChar(" ")}, StringSplitOptions.RemoveEmptyEntries)

            queryPrefix &= "("

            For Each c As String In criteriaList
                ' The parameter suffix is the position that Array.IndexOf finds, which is the
                ' first occurrence of an equal term. For "red blue" on Name this builds "(Name
                ' LIKE @Criteria0 OR Name LIKE @Criteria1) ".
                queryPrefix &= selectionField & " LIKE @Criteria" & Array.IndexOf(criteriaList, c).ToString
                If c IsNot criteriaList.Last Then
                    queryPrefix &= " OR "
                End If
            Next

            queryPrefix &= ") "

            If includeDeletedFlag Then queryPrefix &= "AND DeletedFlag = 0"

        ElseIf criteria.Contains("+") Then

            ' "+" separates terms that must all match, so they are joined with AND instead of OR.
            criteriaList = criteria.Split(New Char() {"+"c}, StringSplitOptions.RemoveEmptyEntries)

            queryPrefix &= "("

            For Each crit As String In criteriaList
                queryPrefix &= selectionField & " LIKE @Criteria" & Array.IndexOf(criteriaList, crit).ToString
                If crit IsNot criteriaList.Last Then
                    queryPrefix &= " AND "
                End If
            Next

            queryPrefix &= ") "
            If includeDeletedFlag Then queryPrefix &= "AND DeletedFlag = 0"
        End If

        ' The command text is overwritten. Parameters are added to the command's existing
        ' collection and are not cleared first.
        sql.CommandText = queryPrefix


        If criteriaList IsNot Nothing Then
            For Each c As String In criteriaList
                ' Each term is trimmed and wrapped in "%" for a substring match. It is bound as a
                ' parameter value, not concatenated into the SQL text.
                sql.Parameters.AddWithValue("@Criteria" & Array.IndexOf(criteriaList, c).ToString, "%" & c.Trim & "%")
            Next
        Else
            sql.Parameters.AddWithValue("@Criteria", "%" & criteria.Trim & "%")
        End If

    End Sub


End Class
