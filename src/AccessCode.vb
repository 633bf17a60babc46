''' <summary>
''' Checks a stored user name and access code pair and reports whether the program runs at full
''' level, with helpers that parse and format both values. A user name that starts with a
''' day.month.year prefix and a space is treated as a time-limited code, and IsTimeCode,
''' GetDateFromUserName and GetLicenseExpireDate all read that prefix. UserLevel and GetUserlevel
''' compare the access code, passed through Crypt with BASIC_PASSWD, against the user name shortened
''' by FormatUserName. Time codes also need the module-level DaysLeft to be above zero, so
''' GetDaysLeft must run before either check. LoadLicensingData fills PaUsername and c from stored
''' settings, and ReturnUserName and ReturnACode pull the two values out of pasted multi-line text.
''' </summary>
Module AccessCode
    Public Const FULL_PASSWD = "PA_Tweaker_VERSION1"
    ''' <summary>
    ''' Length that FormatUserName shortens long names toward, and the exact length IsHWLic requires
    ''' for the part after the first space.
    ''' </summary>
    Public Const POWERACCESS_USERNAME_LENGTH As Integer = 17

    ''' <summary>
    ''' Filled by LoadLicensingData and read by the UserLevel property; GetUserlevel reads the code
    ''' through GetAccessCode instead.
    ''' </summary>
    Public c As String 'crypted accesscode
    Public Const REG_USERNAME As String = "UserName"
    Public Const REG_ACCESSCODE As String = "AccessCode"
    Public Const BASIC_PASSWD As String = "ds12"

    Public Const INTRO_VERSION As String = "ds12"
    ''' <summary>
    ''' The same UTF-8 bytes serve as both the HMAC key and the message, so the output depends only
    ''' on the input text. Only the first five Base64 characters of the 20-byte digest are returned.
    ''' </summary>
    Public Function BASE64SHA1(ByVal sTextToHash As String) As String
        Dim obj As New System.Text.UTF8Encoding
        Dim sha1Obj As New System.Security.Cryptography.HMACSHA1
        Dim sKey, sHash As String
        sKey = sTextToHash
        ' Initialize the keyed hash object using the secret key as the key
        Dim bytesKey() As Byte = obj.GetBytes(sKey)
        Dim bytesText() As Byte = obj.GetBytes(sTextToHash)
        sha1Obj.Key = bytesKey
        ' Compute the hashvalue for sText.
        Dim bytesHash() As Byte = sha1Obj.ComputeHash(bytesText)
        ' Convert the ByteArray to Base64
        sHash = EncodeBase64(bytesHash)
        sHash = Left(sHash, 5)
        ' return the value
        obj = Nothing
        sha1Obj = Nothing
        Return sHash
    End Function

    ''' <summary>
    ''' Base64 encoding goes through a late-bound MSXML DOM node: a bin.base64 node is given the
    ''' bytes and its Text is read back.
    ''' </summary>
    Private Function EncodeBase64(ByRef arrData() As Byte) As String

        Dim objXML As Object = CreateObject("MSXML2.DOMDocument")
        Dim objNode As Object = objXML.createElement("b64")
        objNode.DataType = "bin.base64"
        objNode.nodeTypedValue = arrData
        EncodeBase64 = objNode.Text

        ' Finished with the XML objects

        objNode = Nothing
        objXML = Nothing
    End Function

    ''' <summary>
    ''' Returns the SHA-1 digest of the ASCII bytes as 40 lowercase hex characters, two per byte.
    ''' </summary>
    Public Function Hash(ByRef sInput As String) As String
        Dim crypto As New System.Security.Cryptography.SHA1CryptoServiceProvider()

        Dim temp As Byte()
        temp = System.Text.Encoding.ASCII.GetBytes(sInput)
        temp = crypto.ComputeHash(temp)
        Dim res As String = ""
        'conversion to hex string. Different solutions are possible.
        For Each el As Byte In temp
            res += el.ToString("x2") 'x2 means lower case hexadecimal
        Next 'the result is in res variable
        Return res
    End Function

    ''' <summary>
    ''' Splits the text into rows at each line feed, then returns the row that follows the first row
    ''' containing "Username:". It returns an empty string when no row matches or the match is the
    ''' last row.
    ''' </summary>
    Public Function ReturnUserName(ByVal clip As String) As String
        ReturnUserName = ""
        Dim tRows() As String = Nothing
        Dim rest As String = clip
        Dim rowCounted As Long
        Dim UsernameRowcounted As Long

        Dim contin As Boolean
        Do While Not contin

            'am I on last row
            rowCounted = InStr(rest, vbLf)
            If rowCounted > 0 Then
                ReDim Preserve tRows(CInt(UsernameRowcounted))
                ' The length rowCounted - 2 drops both the line feed and the character before it,
                ' so CRLF text yields clean rows. For example, "ab" CR LF "cd" has the line feed
                ' at position 4, giving row "ab" and rest "cd".
                tRows(CInt(UsernameRowcounted)) = Left(rest, CInt(rowCounted - 2))
                rest = Right(rest, CInt(Len(rest) - rowCounted))
                ' The message only warns; splitting continues past 100 rows.
                If UsernameRowcounted = 99 Then
                    MsgBox("too many rows", , sAppName & " " & sAppVer)
                End If
                UsernameRowcounted = UsernameRowcounted + 1
            Else
                ' The text after the last line feed, or the whole input when there is none,
                ' becomes the final row.
                ReDim Preserve tRows(CInt(UsernameRowcounted))
                tRows(CInt(UsernameRowcounted)) = rest
                contin = True
            End If
        Loop

        contin = False

        Dim SNCounted As Long
        'search for the username position
        Do While Not contin
            ' A row contains the label exactly when Replace changes it, so an unchanged row means
            ' keep searching.
            If tRows(CInt(SNCounted)) = Replace(tRows(CInt(SNCounted)), "Username:", "") Then
                SNCounted = SNCounted + 1
            Else
                If SNCounted < UsernameRowcounted Then ReturnUserName = tRows(CInt(SNCounted + 1))
                contin = True
            End If
            ' SNCounted can pass the last index only when no row matched, and this ends the search
            ' before reading past the array.
            If SNCounted > UsernameRowcounted Then Exit Do
        Loop
        If contin = False Then ReturnUserName = ""

    End Function
    ''' <summary>
    ''' Same row splitting and search as ReturnUserName, keyed on the "AccessCode:" label instead.
    ''' </summary>
    Public Function ReturnACode(ByVal clip As String) As String
        ReturnACode = ""
        Dim tRows() As String = Nothing
        Dim rest As String = clip
        Dim rowCounted As Long
        Dim AcodeRowcounted As Long

        Dim contin As Boolean
        Do While Not contin

            'am I on last row
            rowCounted = InStr(rest, vbLf)
            If rowCounted > 0 Then
                ReDim Preserve tRows(CInt(AcodeRowcounted))
                tRows(CInt(AcodeRowcounted)) = Left(rest, CInt(rowCounted - 2))
                rest = Right(rest, CInt(Len(rest) - rowCounted))
                If AcodeRowcounted = 99 Then
                    MsgBox("too many rows", , sAppName & " " & sAppVer)
                End If
                AcodeRowcounted = AcodeRowcounted + 1
            Else
                ReDim Preserve tRows(CInt(AcodeRowcounted))
                tRows(CInt(AcodeRowcounted)) = rest
                contin = True
            End If
        Loop

        contin = False

        Dim SNCounted As Long
        'search for the access code position
        Do While Not contin
            If tRows(CInt(SNCounted)) = Replace(tRows(CInt(SNCounted)), "AccessCode:", "") Then
                SNCounted = SNCounted + 1
            Else
                If SNCounted < AcodeRowcounted Then ReturnACode = tRows(CInt(SNCounted + 1))
                contin = True
            End If
            If SNCounted > AcodeRowcounted Then Exit Do
        Loop
        If contin = False Then ReturnACode = ""

    End Function
    ''' <summary>
    ''' The first two characters give a length N. The next N characters form one section, and
    ''' everything after them forms the other. Each section goes through Crypt in decrypt mode
    ''' separately, and the results are joined. For "03" followed by "abcXY", the sections are "abc"
    ''' and "XY".
    ''' </summary>
    Public Function DeCryptTimeCode(ByVal StringToCrypt As String, PassWd As String) As String
        Dim TrialLength As Integer = CInt(Left(StringToCrypt, 2))
        Dim TrialString As String = Mid(StringToCrypt, 3, TrialLength)
        Dim PA_string As String = Mid(StringToCrypt, 3 + TrialLength, Len(StringToCrypt))
        TrialString = CStr(Crypt(TrialString, PassWd, True))
        PA_string = CStr(Crypt(PA_string, PassWd, True))
        DeCryptTimeCode = TrialString & PA_string
    End Function
    Public Function GetUserNameFromTimeCode(ByVal strUserName As String) As String
        ' Returns the text after the first space. With no space, InStr gives 0, so the whole
        ' string comes back.
        GetUserNameFromTimeCode = Mid(strUserName, InStr(strUserName, " ", vbBinaryCompare) + 1, Len(strUserName))
    End Function
    ''' <summary>
    ''' Builds the comparison value for time codes: the date prefix with its trailing space,
    ''' followed by the shortened name part.
    ''' </summary>
    Public Function FormatTrialUserName(TrialUsrName As String, AllowedLength As Integer) As String
        Dim strRet As String = FormatUserName(GetUserNameFromTimeCode(TrialUsrName))
        Dim strDate As String = GetLicenseExpireDate(TrialUsrName)
        FormatTrialUserName = strDate & strRet
    End Function
    ''' <summary>
    ''' Set by GetDaysLeft and read by GetUserlevel, UserLevel and GetNameFromUserName, so it keeps
    ''' its last computed value between calls.
    ''' </summary>
    Public DaysLeft As Long
    ''' <summary>
    ''' Updates DaysLeft to the number of day boundaries between now and the expiry date in
    ''' PaUsername. It sets DaysLeft to zero when the name has no space-terminated prefix.
    ''' </summary>
    Public Function GetDaysLeft() As Long
        GetDaysLeft = 0
        If GetLicenseExpireDate(PaUsername) <> "" Then
            Dim CodeExpireDate As Date
            CodeExpireDate = GetDateFromUserName(PaUsername)
            DaysLeft = DateDiff("d", Now, CodeExpireDate)
        Else
            DaysLeft = 0
        End If
    End Function
    Public Function GetLicenseExpireDate(ByVal strUserName As String) As String
        ' Returns everything up to and including the first space, or an empty string when there is
        ' no space.
        GetLicenseExpireDate = Left(strUserName, InStr(1, strUserName, " "))
    End Function
    Public Function CurrentDateToPAFormat() As String
        ' Builds day.month.year without zero padding, so day 5 of month 3 gives "5.3." followed by
        ' the year.
        CurrentDateToPAFormat = DateAndTime.Day(Now) & "." & Month(Now) & "." & Year(Now)
    End Function
    Public Function PADateToLocalDateFormat(PA_Date As String) As Date
        PADateToLocalDateFormat = Nothing
        Dim strDate() As String = Split(PA_Date, ".")
        ' Only a value with exactly three dot-separated parts is converted. Anything else returns
        ' the default Date value.
        If UBound(strDate) = 2 Then
            PADateToLocalDateFormat = DateSerial(CInt(strDate(2)), CInt(strDate(1)), CInt(strDate(0)))
        End If
    End Function
    ''' <summary>
    ''' True only when the text before the first space splits into three numeric dot-separated
    ''' parts, with day from 1 to 31 and month from 1 to 12. Any conversion exception also yields
    ''' False.
    ''' </summary>
    Public Function IsTimeCode(ByVal strUserName As String) As Boolean
        Try
            Dim bErr As Boolean
            Dim tmpDate As String
            Dim lDay, lMonth, lYear As Integer

            IsTimeCode = False
            If InStr(1, strUserName, " ") > 0 Then
                tmpDate = Left(strUserName, InStr(1, strUserName, " "))
                Dim a() As String = Split(Trim(tmpDate), ".")


                If UBound(a) = 2 Then
                    If IsNumeric(a(0)) Then
                        lDay = CInt(a(0))
                        If lDay > 31 Or lDay < 1 Then
                            bErr = True
                        End If
                    Else
                        bErr = True
                    End If

                    If IsNumeric(a(1)) Then
                        lMonth = CInt(a(1))
                        If lMonth < 1 Or lMonth > 12 Then
                            bErr = True
                        End If
                    Else
                        bErr = True
                    End If

                    If Not IsNumeric(a(2)) Then
                        bErr = True
                    Else
                        lYear = CInt(a(2))
                    End If
                Else
                    bErr = True
                End If
            Else
                bErr = True
            End If
            If Not bErr Then IsTimeCode = True

        Catch ex As Exception
            IsTimeCode = False
        End Try
    End Function

    ''' <summary>
    ''' Scans backward from the second-to-last character for a space and returns the text after the
    ''' last space. For "name AA-BB", the space at position 5 gives Right(10 - 5) = "AA-BB".
    ''' </summary>
    Public Function GetMacFromStr(strIn) As String
        'this routine finds mac in string thet contains licsense username
        Dim iHowlong As Integer = Len(strIn)
        Dim iCurpos As Integer
        iCurpos = iHowlong
        Do
            iCurpos = iCurpos - 1 'move backwards towards the begining of the string
        Loop Until Mid(strIn, iCurpos, 1) = " " Or iCurpos = 1 'do so until first space
        If iCurpos > 1 Then
            GetMacFromStr = Right(strIn, iHowlong - iCurpos)
        Else
            GetMacFromStr = ""
        End If
    End Function

    ''' <summary>
    ''' Takes the text after the first space, or the whole value when there is none. It must be
    ''' exactly 17 characters with exactly five hyphens, such as six two-character groups joined by
    ''' hyphens.
    ''' </summary>
    Public Function IsHWLic(ByRef strU As String) As Boolean
        Try
            IsHWLic = False
            Dim ILen As Integer = Len(strU)
            Dim MacPos As Integer
            MacPos = InStr(1, strU, " ")
            Dim Mac As String
            If MacPos > 0 Then Mac = Right(strU, ILen - MacPos) Else Mac = strU
            If Len(Mac) = POWERACCESS_USERNAME_LENGTH Then
                If CalcNumOfMinus(Mac) = 5 Then IsHWLic = True
            End If
        Catch ex As Exception
            IsHWLic = False
        End Try
    End Function

    Public Function CalcNumOfMinus(ByRef strIn As String) As Integer
        Dim i As Integer
        Dim iLen As Integer = Len(strIn)
        Dim NumOfMinus As Integer
        Do While i < iLen
            i = i + 1
            If Mid(strIn, i, 1) = "-" Then NumOfMinus = NumOfMinus + 1
        Loop
        CalcNumOfMinus = NumOfMinus
    End Function
    ''' <summary>
    ''' Re-reads the access code from settings on each call. A time code counts as Full only while
    ''' DaysLeft, computed earlier by GetDaysLeft, is positive.
    ''' </summary>
    Public Function GetUserlevel() As Stc.VersionType
        Dim LFUsrName As String = PaUsername

        ' This assignment does not stop the function; the later branches still run and set the
        ' final result.
        If Len(LFUsrName) = 0 Then GetUserlevel = Stc.VersionType.Nolic
        Dim bIsTimeCode As Boolean = IsTimeCode(LFUsrName)
        Dim strFormattedUsrName As String
        If bIsTimeCode Then
            strFormattedUsrName = FormatTrialUserName(LFUsrName, POWERACCESS_USERNAME_LENGTH)
        Else
            strFormattedUsrName = FormatUserName(LFUsrName)
        End If
        Dim LFAccCode As String = GetAccessCode()
        If (LFUsrName = "") Or (LFAccCode = "") Then
            GetUserlevel = Stc.VersionType.Nolic
        Else

            If Not bIsTimeCode Then
                ' For a plain name, the access code decrypted with BASIC_PASSWD must equal the
                ' shortened user name.
                If (Crypt(LFAccCode, BASIC_PASSWD, True) = strFormattedUsrName) Then
                    GetUserlevel = Stc.VersionType.Full
                Else
                    GetUserlevel = Stc.VersionType.Nolic
                End If
            Else
                Dim Decode As String
                Decode = DeCryptTimeCode(LFAccCode, BASIC_PASSWD)
                If (DeCryptTimeCode(LFAccCode, BASIC_PASSWD) = strFormattedUsrName) Then
                    If DaysLeft > 0 Then
                        GetUserlevel = Stc.VersionType.Full
                    Else
                        GetUserlevel = Stc.VersionType.Nolic
                    End If
                Else
                    GetUserlevel = Stc.VersionType.Nolic
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Mirrors GetUserlevel but compares against the module variable c loaded by LoadLicensingData,
    ''' without reading settings again.
    ''' </summary>
    Public Property UserLevel() As Stc.VersionType
        Get
            Dim LFUsrName As String = PaUsername

            If Len(LFUsrName) = 0 Then
                Return Stc.VersionType.Nolic
            End If
            Dim bIsTimeCode As Boolean = IsTimeCode(LFUsrName)
            Dim strFormattedUsrName As String
            If bIsTimeCode Then
                strFormattedUsrName = FormatTrialUserName(LFUsrName, POWERACCESS_USERNAME_LENGTH)
            Else
                strFormattedUsrName = FormatUserName(LFUsrName)
            End If
            If (LFUsrName = "") Or (c = "") Then
                Return Stc.VersionType.Nolic
            End If
            If Not bIsTimeCode Then
                If (Crypt(c, BASIC_PASSWD, True) = strFormattedUsrName) Then
                    Return Stc.VersionType.Full
                Else
                    Return Stc.VersionType.Nolic
                End If
            End If
            Dim Decode As String
            Decode = DeCryptTimeCode(c, BASIC_PASSWD)
            If Not (DeCryptTimeCode(c, BASIC_PASSWD) = strFormattedUsrName) Then
                Return Stc.VersionType.Nolic
            Else
                If DaysLeft > 0 Then
                    Return Stc.VersionType.Full
                Else
                    Return Stc.VersionType.Nolic
                End If
            End If
        End Get
        Set(value As Stc.VersionType)

        End Set
    End Property
    ''' <summary>
    ''' Uses the same prefix rules as IsTimeCode and returns DateSerial(0, 0, 0) for any value those
    ''' rules reject or that throws.
    ''' </summary>
    Public Function GetDateFromUserName(ByVal strUserName As String) As Date
        Try
            Dim tmpDate As String
            Dim lDay, lMonth, lYear As Integer
            Dim bErr As Boolean
            GetDateFromUserName = DateSerial(0, 0, 0)
            If InStr(1, strUserName, " ") > 0 Then
                ' Trim removes the trailing space that Left keeps, so the split sees only the date
                ' digits and dots.
                tmpDate = Trim(Left(strUserName, InStr(1, strUserName, " ")))
                Dim a() As String = Split(Trim(tmpDate), ".")
                If UBound(a) = 2 Then
                    If IsNumeric(a(0)) Then
                        lDay = CInt(a(0))
                        If lDay > 31 Or lDay < 1 Then
                            bErr = True
                        End If
                    Else
                        bErr = True
                    End If

                    If IsNumeric(a(1)) Then
                        lMonth = CInt(a(1))
                        If lMonth < 1 Or lMonth > 12 Then
                            bErr = True
                        End If
                    Else
                        bErr = True
                    End If

                    If IsNumeric(a(2)) Then
                        lYear = CInt(a(2))
                    Else
                        bErr = True
                    End If
                    If Not bErr Then GetDateFromUserName = DateSerial(lYear, lMonth, lDay)
                Else
                    bErr = True
                End If
            End If
        Catch ex As Exception
            GetDateFromUserName = DateSerial(0, 0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Builds the display text and sets bTimebased. For a time code, the parts after the date are
    ''' rejoined with a leading space each, so parts date, A, B give " A B". That result is shown
    ''' with DaysLeft, or as free mode once DaysLeft drops below 1.
    ''' </summary>
    Public Function GetNameFromUserName(ByRef bLic As Boolean) As String
        Dim FormattedName As String = ""
        GetNameFromUserName = ""
        Dim Un As String = PaUsername
        Dim UnParts() As String = Split(PaUsername, " ")
        If IsNZ(UnParts) Then
            If IsTimeCode(Un) Then
                bTimebased = True
                UnParts = Split(Un, " ")
                Dim i As Integer
                For i = 1 To UBound(UnParts)
                    FormattedName = FormattedName & " " & UnParts(i)
                Next
                If DaysLeft < 1 Then
                    FormattedName = "Free mode, limited functionality"
                Else
                    FormattedName = "licensed to " & FormattedName & ": " & DaysLeft & " days left."
                End If
            Else
                bTimebased = False
                ' bLic only chooses between the "licensed to" and "registered to" wording for
                ' plain names.
                If bLic Then
                    FormattedName = "licensed to " & Un
                Else
                    FormattedName = "registered to " & Un
                End If
            End If
        End If
        GetNameFromUserName = FormattedName
    End Function
    ''' <summary>
    ''' Names shorter than 17 characters are returned as they are. Otherwise every i-th character is
    ''' kept, starting at 1, where i = CInt(length / 17). Length 34 gives step 2 and 17 characters.
    ''' Length 43 rounds 2.53 to step 3 and keeps 15 characters.
    ''' </summary>
    Public Function FormatUserName(ByVal str As String) As String
        Dim i As Integer
        Dim q As Long
        Dim TheString As String = ""
        If Len(str) < POWERACCESS_USERNAME_LENGTH Then Return str
        i = CInt((Len(str) / 17))
        For q = 1 To Len(str) Step i
            TheString = TheString & Mid(str, CInt(q), 1)
        Next q
        FormatUserName = TheString
    End Function
    ''' <summary>
    ''' The setting is delivered through PaUsername, not through the function's return value.
    ''' </summary>
    Public Function GetPaUsername() As String
        GetPaUsername = ""

        PaUsername = GetPASetting(REG_USERNAME)
    End Function
    Public Sub LetPaUsername(ByVal str As String)
        SavePASetting(REG_USERNAME, str)
    End Sub

    Public Function GetAccessCode() As String
        GetAccessCode = GetPASetting(REG_ACCESSCODE)
    End Function
    Public Sub LetAccessCode(ByVal str As String)
        SavePASetting(REG_ACCESSCODE, str)
    End Sub
    Public bTimebased As Boolean
    ''' <summary>
    ''' Reads both values from the DS/dbtweaker section of the Visual Basic settings store. It shows
    ''' the licensing form when either value is empty.
    ''' </summary>
    Public Sub LoadLicensingData()
        PaUsername = GetSetting("DS", "dbtweaker", REG_USERNAME, "")
        c = GetSetting("DS", "dbtweaker", REG_ACCESSCODE, "")

        If PaUsername = "" Or c = "" Then My.Forms.FrmLicensing.Visible = True

    End Sub
    ''' <summary>
    ''' When Decrypt is True, FromHex runs before Crypt_sub; otherwise Crypt_sub runs before ToHex,
    ''' so the two paths use mirror-image orders.
    ''' </summary>
    Public Function Crypt(ByVal Source As String, ByVal PassWord As String, Optional ByVal Decrypt As Boolean = False) As Object
        Dim S As String
        Dim P As String

        S = Source
        P = PassWord

        If Decrypt = True Then      'if Decrypt is set to be True
            FromHex(S)              'S is changed from hexadecimal to binary representation of Source string
            Crypt_sub(PassWord, S)  'Source string is decrypted with PassWord key
        Else                        'if Decrypt is set to be False (which is by default of course)
            Crypt_sub(P, S)         'Source string is encrypted with PassWord key
            ToHex(S)                'S is changed from binary to hexadecimal representation of Source string
        End If
        Crypt = S

    End Function


    ''' <summary>
    ''' XORs each character code with the next key character. The key pointer wraps to 1 after the
    ''' last key character, so with a four-character key, character 5 uses key character 1 again.
    ''' </summary>
    Public Sub Crypt_sub(ByVal pass As String, ByVal strG As String)
        Dim pointer As Long
        Dim i As Long
        Dim chrCript As String

        pointer = 1                                                         'this is pointer to "encription string"
        For i = 1 To Len(strG)                                              '
            chrCript = Asc(Mid(pass, CInt(pointer), 1))                     'next character in encription string
            pointer = pointer + 1                                           'move pointer one character to the right
            If pointer > Len(pass) Then pointer = 1                         'if pointer moves outside of string
            Mid(strG, CInt(i), 1) = Chr(Asc(Mid(strG, CInt(i), 1)) Xor chrCript) 'encrypt i character from strG
        Next i                                                              '
    End Sub

    ''' <summary>
    ''' Each character code is written as uppercase hex, with a leading zero for single digits, so
    ''' code 10 becomes "0A".
    ''' </summary>
    Sub ToHex(ByVal strG As String)
        Dim tmp As String = ""
        Dim i As Long
        For i = 1 To Len(strG)              'for every character of strG
            Dim strChar As String = Hex(Asc(Mid(strG, CInt(i), 1)))   'character hex view
            If Len(strChar) = 1 Then                            'in case of one digit
                strChar = "0" + strChar                         'add 0 before it
            End If
            tmp = tmp + strChar                                 'add character code to strG
        Next
        strG = tmp
    End Sub

    ''' <summary>
    ''' Reads the text two characters at a time and turns each pair into one character through
    ''' Val("&amp;H" + pair). With an odd length, the last single digit is read alone.
    ''' </summary>
    Sub FromHex(ByVal strG As String)
        Dim tmp As String
        Dim i As Long
        tmp = strG
        strG = ""
        For i = 1 To Len(tmp) Step 2                'for every two character of strG
            Dim strChar As String = Mid(tmp, CInt(i), 2)  'get the digit pair
            strG = strG + Chr(CInt(Val("&H" + strChar)))  'add binary view of digit pair to strG
        Next
    End Sub

End Module
