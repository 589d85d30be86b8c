Imports System.Runtime.InteropServices

''' <summary>
''' Reads an owner name from the current user's registry, derives a five-character code from it, and
''' compares that code with the first five characters of a license file next to the executable. The
''' outcome is stored in public fields. ReadRegistryString supplies the raw name, CleanRegistryText
''' trims it and ComputeRegistrationCode hashes it. InitializeSettings and ValidateRegistration tie
''' these together with the license file, whose first line also carries display settings. The module
''' also holds coredll platform calls, locale and file helpers, numeric string checks and a vector
''' angle routine, and most text and key names come from MessageLookup.GetMessage by number.
''' </summary>
Module RegistrationModule
    Private Const REG_OPTION_NON_VOLATILE = 0
    Private Const RESERVED_CODE As Integer = 234
    Private Const HKEY_CURRENT_USER As Long = &H80000001
    Private Const LOCALE_SCURRENCY As Integer = &H14
    Private Const LOCALE_STHOUSAND As Integer = &HF
    Private Const LOCALE_SDECIMAL As Integer = &HE
    Private Const MSG_INVALID_NAME As Integer = 17
    Private Const MSG_PAD_THREE As Integer = 25

    ''' <summary>
    ''' RegisteredUserName, RegistrationCode and StatusCode hold the result of the last check; every
    ''' failing path fills the code and name from message entries 1 and 2.
    ''' </summary>
    Public RegisteredUserName As String
    Public RegistrationCode As String
    Public StatusCode As Integer
    ''' <summary>
    ''' UseSignificantDigits, CaseInsensitive and ShowTrendLabels come from fields 1 to 3 of the
    ''' license line and are converted implicitly from text, so a non-numeric field throws during
    ''' the assignment.
    ''' </summary>
    Public UseSignificantDigits As Integer
    Public CaseInsensitive As Integer
    Public ShowTrendLabels As Integer
    ''' <summary>
    ''' Field 4 of the license line.
    ''' </summary>
    Public ImagePath As String
    Public LastMolarMass As Double

    ''' <summary>
    ''' OpenHelpFile passes Nothing for both the startup bytes and the ProcessInformation, so no
    ''' process or thread handles come back.
    ''' </summary>
    <DllImport("coredll.dll", EntryPoint:="CreateProcess")> _
    Public Function CreateProcess(ByVal imageName As String, ByVal cmdLine As String, ByVal lpProcessAttributes As IntPtr, ByVal lpThreadAttributes As IntPtr, ByVal boolInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As IntPtr, ByVal lpCurrentDir As IntPtr, ByVal si() As Byte, ByVal pi As ProcessInformation) As Integer
    End Function
    <DllImport("coredll.dll", EntryPoint:="RegOpenKeyExW", CharSet:=CharSet.Unicode)> _
    Public Function RegOpenKeyExW(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    End Function
    Public Declare Function RegOpenKeyEx Lib "Coredll" Alias "RegOpenKeyExW" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByVal phkResult As Long) As Long
    <DllImport("coredll.dll", EntryPoint:="RegCreateKeyExW", CharSet:=CharSet.Unicode)> _
    Public Function RegCreateKeyExW(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
    End Function
    <DllImport("coredll.dll", EntryPoint:="RegSetValueExW", CharSet:=CharSet.Unicode)> _
    Public Function RegSetValueExW(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    End Function
    ''' <summary>
    ''' A second binding of RegSetValueExW that carries the data as text instead of a ByRef Integer,
    ''' so one entry point can write either DWORD or string values.
    ''' </summary>
    <DllImport("coredll.dll", EntryPoint:="RegSetValueExW", CharSet:=CharSet.Unicode)> _
    Public Function RegSetValueExWString(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    End Function
    <DllImport("coredll.dll", EntryPoint:="RegQueryValueExW", CharSet:=CharSet.Unicode)> _
    Public Function RegQueryValueExW(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
    End Function
    ''' <summary>
    ''' Text form of RegQueryValueExW; passing Nothing as lpData asks only for the size, which
    ''' ReadRegistryString uses for its first call.
    ''' </summary>
    <DllImport("coredll.dll", EntryPoint:="RegQueryValueExW", CharSet:=CharSet.Unicode)> _
    Public Function RegQueryValueExWString(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    End Function
    <DllImport("coredll.dll", EntryPoint:="RegCloseKey", CharSet:=CharSet.Unicode)> _
    Public Function RegCloseKey(ByVal hKey As Integer) As Integer
    End Function
    ''' <summary>
    ''' The API writes the result into the buffer of the string passed in, which GetLocaleSeparator
    ''' relies on when it scans for its sentinel characters.
    ''' </summary>
    <DllImport("coredll.dll", EntryPoint:="GetLocaleInfo", CharSet:=CharSet.Unicode)> _
    Public Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reads one value from a registry key in two queries: the first gets the data size and the
    ''' second fills a buffer of that size. When the first query reports a size of 0, the result is
    ''' an empty string, which callers treat as no owner name.
    ''' </summary>
    Public Function ReadRegistryString(ByVal un_hskey As Integer, ByVal ws_subkey As String, ByVal ws_value As String) As String
        Dim li_keyhandle As Integer
        Dim li_Dwresult As Integer
        Dim retorno As Integer
        Dim vs_temp As String
        ' RegCreateKeyExW opens the subkey and creates it if it is absent, so a first run gets a
        ' handle to an empty key; that handle is closed after both queries.
        retorno = RegCreateKeyExW(un_hskey, ws_subkey, 0, "", REG_OPTION_NON_VOLATILE, 0, 0, li_keyhandle, li_Dwresult)

        Dim li_dataSize As Integer
        Dim ws_dataValue As String
        Dim ls_valueName As String

        ls_valueName = ws_value

        'The first call to determine the size of the 
        'key data to return. The return value is the length of the data.
        retorno = RegQueryValueExWString(li_keyhandle, _
                        ls_valueName, _
                        0, 1, Nothing, li_dataSize)

        'Set the return buffer to the size of the key data returned.
        ws_dataValue = New String(vbNullChar, li_dataSize)

        'Call again to retrieve the actual key data
        retorno = RegQueryValueExWString(li_keyhandle, _
                        ls_valueName, _
                       0, 1, ws_dataValue, li_dataSize)

        'Close the key.
        retorno = RegCloseKey(li_keyhandle)

        vs_temp = ws_dataValue
        Return vs_temp
    End Function
    Public Function ReadRegistryData() As String
        ' Key path and value name come from message entries 19 and 20, under HKEY_CURRENT_USER.
        Return ReadRegistryString(HKEY_CURRENT_USER, MessageLookup.GetMessage(19), MessageLookup.GetMessage(20))
    End Function
    ''' <summary>
    ''' Returns the registry name cut down to the number of letters, digits, spaces and punctuation
    ''' marks found in its first 35 characters; an empty registry value returns an empty string.
    ''' </summary>
    Public Function CleanRegistryText() As String
        Dim ch As Char = Chr(Keys.Space)
        Dim aStr As String
        Dim bStr As String
        aStr = ReadRegistryData()

        If aStr = "" Then
            Return ""
        End If

        Dim intcounterTwo As Integer
        ' Indexes 0 to 34 are read unconditionally, so any non-empty raw string must hold at least
        ' 35 characters.
        For intCounterOne As Integer = 0 To 34
            If Char.IsLetterOrDigit(aStr.Chars(intCounterOne)) Or aStr.Chars(intCounterOne) = ch Or Char.IsPunctuation(aStr.Chars(intCounterOne)) Then
                intcounterTwo = intcounterTwo + 1
            End If
        Next
        ' Accepted characters are counted anywhere in the window but a prefix is kept; for "AB CD"
        ' followed by nulls the count is 5 and the result is "AB CD".
        Return aStr.Substring(0, intcounterTwo)

    End Function
    ''' <summary>
    ''' Hashes the trimmed owner name into a five-character code. It returns message entry 17
    ''' instead if a character code exceeds 27000. InitializeSettings compares this result with the
    ''' start of the license line.
    ''' </summary>
    Public Function ComputeRegistrationCode() As String
        Dim ch As Char = Chr(Keys.Space)
        Dim numTotal As Long
        Dim numTotal_0 As String
        Dim intCount As Integer
        Dim sngTotal As Single
        Dim bStr As String
        Dim [cStr] As String = ReadRegistryData()

        Dim a As Integer
        For a = 0 To 34
            If Char.IsLetterOrDigit([cStr].Chars(a)) Or [cStr].Chars(a) = ch Or Char.IsPunctuation([cStr].Chars(a)) Then
                intCount = intCount + 1
            End If
        Next

        'If the name is already under 11 characters, everything is safe.
        If intCount < 11 Then
            ' Names of 10 or fewer accepted characters are hashed whole, using the raw string, so
            ' only its first intCount characters are read.
            bStr = [cStr]
        End If

        'If it's longer than 10, sets final string of just first five and last five
        If intCount > 10 Then
            ' Longer names keep the first five and the five ending at the accepted count: with 12
            ' accepted characters "ABCDEFGHIJKL" becomes "ABCDE" and "HIJKL".
            Dim one As String = [cStr].Substring(0, 5)
            Dim two As String = [cStr].Substring(intCount - 5, 5)
            bStr = one & two
            intCount = 10
        End If

        For i As Integer = 1 To intCount
            ' Any character whose Unicode value exceeds 27000 stops the hash and returns message
            ' entry 17 as the code.
            If AscW(bStr.Chars(i - 1)) > 27000 Then
                Return MessageLookup.GetMessage(17)
            End If

            Dim locc As Long = i - 1
            ' Asc gives the character's code in the current ANSI code page, not the Unicode value
            ' tested above.
            Dim sunka As Long = Asc(bStr.Chars(i - 1))
            Dim ipp1 As Long
            Dim ipp2 As Long
            Dim ipp3 As Long
            ' Only the first character adds 360, so the total is 360 plus 70 times the sum of the
            ' codes: "Ab" gives 360 + 65*70 + 98*70 = 11770.
            If locc = 0 Then
                ipp1 = 1
            Else
                ipp1 = 0
            End If
            ipp2 = ipp1 * 360
            ipp1 = ipp2 + numTotal

            numTotal = ipp1 + sunka * 70
        Next

        ' Repeated subtraction keeps the total within 0 to 65535, so 70000 becomes 4464.
        While numTotal > 65535
            If numTotal > 65535 Then
                numTotal = numTotal - 65536
            End If

        End While

        numTotal_0 = numTotal.ToString

        ' Results shorter than five digits get a prefix from message entries 23 to 26, chosen by
        ' their digit count, so 4464 takes entry 23.
        If numTotal_0.Length() < 5 Then
            If numTotal_0.Length() = 4 Then
                numTotal_0 = MessageLookup.GetMessage(23) & numTotal_0
            End If
            If numTotal_0.Length() = 3 Then
                numTotal_0 = MessageLookup.GetMessage(24) & numTotal_0
            End If
            If numTotal_0.Length() = 2 Then
                numTotal_0 = MessageLookup.GetMessage(MSG_PAD_THREE) & numTotal_0
            End If
            If numTotal_0.Length() = 1 Then
                numTotal_0 = MessageLookup.GetMessage(26) & numTotal_0
            End If
        End If

        Return numTotal_0
    End Function
    Public Function GetAppDirectory() As String
        ' Folder of the executing assembly, without a trailing separator.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function
    Public Function WriteLicenseFile(ByVal licenseText As String) As Boolean
        Dim filePath As String
        ' Message entry 21 is appended directly, so it must begin with a path separator to name a
        ' file inside the folder.
        filePath = GetAppDirectory() + MessageLookup.GetMessage(21)

        ' This StreamWriter constructor replaces any existing file, so the license line is
        ' overwritten, not appended.
        Dim writer As New System.IO.StreamWriter(filePath)
        writer.WriteLine(licenseText)
        writer.Close()
    End Function
    Public Function ReadLicenseFile() As String
        Dim filePath As String
        filePath = GetAppDirectory() + MessageLookup.GetMessage(21)

        If System.IO.File.Exists(filePath) = False Then
            ' A missing license file is first created with the default line from message entry 22,
            ' so the read below always finds a file.
            WriteLicenseFile(MessageLookup.GetMessage(22))
        End If

        Dim firstLine As String

        Dim reader As New System.IO.StreamReader(filePath)
        firstLine = reader.ReadLine()
        reader.Close()

        Dim ret As String = firstLine

        'Prevents errors caused by older versions of the program
        If Len(ret) = 11 Then
            WriteLicenseFile(MessageLookup.GetMessage(22))

            Dim secondReader As New System.IO.StreamReader(filePath)
            firstLine = secondReader.ReadLine()
            secondReader.Close()

            ret = firstLine
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Asks the user's default locale for its decimal separator and returns that separator's first
    ''' character.
    ''' </summary>
    Public Function GetLocaleSeparator() As String
        Dim sres As String

        Dim temp, decimalSeparator As String
        ' The '@' characters act as a sentinel: whatever GetLocaleInfo does not overwrite stays
        ' '@' and marks the end of the result.
        temp = "@@@@@@@@@@"

        GetLocaleInfo(0, LOCALE_SDECIMAL, temp, 10)
        Dim i As Integer
        i = 1
        ' Collects characters up to the first '@' or the end of the 10-character buffer, so ","
        ' followed by nulls and '@' yields "," plus its null.
        While Mid$(temp, i, 1) <> "@" And i <= Len(temp)
            decimalSeparator = decimalSeparator & Mid$(temp, i, 1)
            i = i + 1
        End While

        ' If the API wrote nothing, decimalSeparator is still Nothing and Substring throws.
        Return decimalSeparator.Substring(0, 1)


    End Function
    Public Function OpenHelpFile() As Object
        ' Starts iexplore.exe with Help.htm from the application folder as its command line.
        CreateProcess("iexplore.exe", GetAppDirectory() + "\Help.htm", Nothing, Nothing, 0, 0, Nothing, Nothing, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' True when every character of the trimmed text is a digit, comma, period, minus or uppercase
    ''' E. Empty text is True, "1.5E-3" is True and "1e3" is False because of the lowercase e.
    ''' </summary>
    Public Function IsNumericString(ByVal value As String) As Boolean
        value = Trim(value)

        For i As Integer = 1 To Len(value)

            If IsNumeric(Mid$(value, i, 1)) = True Or Mid$(value, i, 1) = "," _
                Or Mid$(value, i, 1) = "." Or Mid$(value, i, 1) = "-" Or _
                Mid$(value, i, 1) = "E" Then

            Else
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Counts characters after the last comma or period, scanning from the right: "3.140" gives 3,
    ''' "1.2E5" gives -1 because the E is met first, and text with neither gives 0.
    ''' </summary>
    Public Function FindDecimalPosition(ByVal value As String) As Integer
        Dim digitCount As Integer
        For i As Integer = Len(value) To 1 Step -1

            If Mid$(value, i, 1) = "E" Then
                Return -1
            End If
            If Mid$(value, i, 1) = "," Or Mid$(value, i, 1) = "." Then
                Return digitCount
            End If
            digitCount = digitCount + 1
        Next
    End Function
    ''' <summary>
    ''' Returns the smaller of the two values, or first when they are equal; 0 and 5 give 0, and 7
    ''' and 3 give 3.
    ''' </summary>
    Public Function MinNonZero(ByVal first As Integer, ByVal second As Integer) As Integer
        If first = second Then
            Return first
        End If
        If first > second Then
            If second = 0 Then
                Return 0
            Else
                Return second
            End If
        End If
        If second > first Then
            If first = 0 Then
                Return 0
            Else
                Return first
            End If
        End If
    End Function
    Public Function LoadIcon(ByVal iconName As String) As Icon
        Dim a As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        ' Resource names take the form AssemblyName.iconName.ico, so iconName must match the
        ' embedded file name without its extension.
        Return New System.Drawing.Icon(a.GetManifestResourceStream(a.GetName.Name & "." & iconName & ".ico"))
    End Function
    ''' <summary>
    ''' Angle in degrees between two 3D vectors, found from the dot product divided by the product
    ''' of their lengths; (1,0,0) and (0,1,0) give 0/1 and so 90.
    ''' </summary>
    Public Function AngleBetweenVectors(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Double
        Dim r1 As Double
        Dim r2 As Double
        Dim r12 As Double
        Dim angle, quot As Double

        r1 = (x1 ^ 2 + y1 ^ 2 + z1 ^ 2) ^ 0.5
        r2 = (x2 ^ 2 + y2 ^ 2 + z2 ^ 2) ^ 0.5
        r12 = x1 * x2 + y1 * y2 + z1 * z2

        ' A zero-length vector makes this 0/0, so the quotient and the returned angle are NaN.
        quot = r12 / (r1 * r2)
        ' Rounding can put parallel vectors just outside -1 to 1, where Acos gives NaN.
        quot = System.Math.Max(-1, System.Math.Min(1, quot))
        angle = System.Math.Acos(quot)
        Return angle * (180 / System.Math.PI)
    End Function
    ''' <summary>
    ''' Decides registration at startup. An empty registry name sets StatusCode 39 and an
    ''' all-rejected name sets 89. Otherwise the license line is loaded, 17 is set when its first
    ''' five characters equal the computed code, and 73 is set when they do not. The two empty-name
    ''' cases show both message boxes; a mismatch shows only the second.
    ''' </summary>
    Public Function InitializeSettings() As Object
        Dim strUserInfo As String
        Dim arrUserInfo() As String

        'Attempts to read reg key to see if user is registered
        If ReadRegistryData() = "" Then
            RegistrationCode = MessageLookup.GetMessage(1)
            StatusCode = 39
            RegisteredUserName = MessageLookup.GetMessage(2)
            MsgBox(MessageLookup.GetMessage(3), MsgBoxStyle.Information, MessageLookup.GetMessage(4))
            MsgBox(MessageLookup.GetMessage(5), MsgBoxStyle.Exclamation, MessageLookup.GetMessage(6))
        ElseIf CleanRegistryText() = "" Then
            RegistrationCode = MessageLookup.GetMessage(1)
            StatusCode = 89
            RegisteredUserName = MessageLookup.GetMessage(2)
            MsgBox(MessageLookup.GetMessage(3), MsgBoxStyle.Information, MessageLookup.GetMessage(4))
            MsgBox(MessageLookup.GetMessage(5), MsgBoxStyle.Exclamation, MessageLookup.GetMessage(6))
        Else
            strUserInfo = ReadLicenseFile()

            ' The license line needs at least five comma-separated fields, since fields 1 to 4 are
            ' read by index.
            arrUserInfo = strUserInfo.Split(",")

            UseSignificantDigits = arrUserInfo(1)
            CaseInsensitive = arrUserInfo(2)
            ShowTrendLabels = arrUserInfo(3)
            ImagePath = arrUserInfo(4)

            'Compares the string form the file with a new string created with just registry info. If they match, the user is presumed registered.
            If strUserInfo.Substring(0, 5) = ComputeRegistrationCode() Then
                RegisteredUserName = CleanRegistryText()
                RegistrationCode = ComputeRegistrationCode()
                StatusCode = 17
            Else 'Otherwise, user reverts to DEMO mode and flag is set.
                RegistrationCode = MessageLookup.GetMessage(1)
                StatusCode = 73
                RegisteredUserName = MessageLookup.GetMessage(2)
                MsgBox(MessageLookup.GetMessage(5), MsgBoxStyle.Exclamation, MessageLookup.GetMessage(6))
            End If
        End If
    End Function
    ''' <summary>
    ''' Repeats the registration check with the trimming and hashing written inline. StatusCode
    ''' becomes 262 for an empty registry name, 523 for an all-rejected name and 42 for a code
    ''' mismatch. A match leaves all fields as they were, and no message boxes are shown.
    ''' </summary>
    Public Function ValidateRegistration() As Object

        Dim computedCode As String
        Dim invalidCharFound As Boolean
        Dim total As Long
        Dim space As Char = Chr(Keys.Space)
        Dim intcounter As Integer
        Dim intcounterTwo As Integer
        Dim shortName As String

        ' Creates the license file with the default line from message entry 22 when it is missing,
        ' like ReadLicenseFile, but without the 11-character replacement.
        If System.IO.File.Exists(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + MessageLookup.GetMessage(21)) = False Then
            Dim writer As System.IO.StreamWriter
            writer = New System.IO.StreamWriter(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + MessageLookup.GetMessage(21))
            writer.WriteLine(MessageLookup.GetMessage(22))
            writer.Flush()
            writer.Close()
        End If

        Dim reader As New System.IO.StreamReader(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + MessageLookup.GetMessage(21))
        Dim storedCode As String
        storedCode = reader.ReadLine()
        reader.Close()

        Dim rawUserName As String
        rawUserName = ReadRegistryString(HKEY_CURRENT_USER, MessageLookup.GetMessage(19), MessageLookup.GetMessage(20))

        Dim cleanUserName As String
        If rawUserName = "" Then
            cleanUserName = ""
        Else
            ' Same 35-character trimming as CleanRegistryText, applied to the raw string just
            ' read.
            For intCounterOne As Integer = 0 To 34
                If Char.IsLetterOrDigit(rawUserName.Chars(intCounterOne)) Or rawUserName.Chars(intCounterOne) = space Or Char.IsPunctuation(rawUserName.Chars(intCounterOne)) Then
                    intcounter = intcounter + 1
                End If
            Next
            cleanUserName = rawUserName.Substring(0, intcounter)
        End If
        If cleanUserName <> "" Then
            For intCounterOne As Integer = 0 To 34
                If Char.IsLetterOrDigit(rawUserName.Chars(intCounterOne)) Or rawUserName.Chars(intCounterOne) = space Or Char.IsPunctuation(rawUserName.Chars(intCounterOne)) Then
                    intcounterTwo = intcounterTwo + 1
                End If
            Next

            If intcounterTwo < 11 Then
                shortName = rawUserName
            End If
            If intcounterTwo > 10 Then
                Dim firstPart As String = rawUserName.Substring(0, 5)
                Dim lastPart As String = rawUserName.Substring(intcounterTwo - 5, 5)
                shortName = firstPart + lastPart
                intcounterTwo = 10
            End If

            ' Same hash as ComputeRegistrationCode; a character above 27000 stores message entry
            ' 17 and skips the wrap and padding.
            For intCounterOne As Integer = 1 To intcounterTwo
                If AscW(shortName.Chars(intCounterOne - 1)) > 27000 Then
                    computedCode = MessageLookup.GetMessage(17)
                    invalidCharFound = True
                    Exit For
                End If

                Dim locc As Long = intCounterOne - 1
                Dim sunka As Long = Asc(shortName.Chars(intCounterOne - 1))
                Dim ipp1 As Long
                Dim ipp2 As Long
                Dim ipp3 As Long
                If locc = 0 Then
                    ipp1 = 1
                Else
                    ipp1 = 0
                End If
                ipp2 = ipp1 * 360
                ipp1 = ipp2 + total

                total = ipp1 + sunka * 70
            Next

            If invalidCharFound = False Then

                While total > 65535
                    If total > 65535 Then
                        total = total - 65536
                    End If

                End While

                computedCode = total.ToString

                If computedCode.Length() < 5 Then
                    If computedCode.Length() = 4 Then
                        computedCode = MessageLookup.GetMessage(23) & computedCode
                    End If
                    If computedCode.Length() = 3 Then
                        computedCode = MessageLookup.GetMessage(24) & computedCode
                    End If
                    If computedCode.Length() = 2 Then
                        computedCode = MessageLookup.GetMessage(MSG_PAD_THREE) & computedCode
                    End If
                    If computedCode.Length() = 1 Then
                        computedCode = MessageLookup.GetMessage(26) & computedCode
                    End If
                End If
            End If
        Else
            computedCode = MessageLookup.GetMessage(20)
        End If

        ' The empty and all-rejected cases are tested before the comparison, so storedCode is only
        ' read when a name exists.
        If rawUserName = "" Then
            RegistrationCode = MessageLookup.GetMessage(1)
            StatusCode = 262
            RegisteredUserName = MessageLookup.GetMessage(2)
        ElseIf cleanUserName = "" Then
            RegistrationCode = MessageLookup.GetMessage(1)
            StatusCode = 523
            RegisteredUserName = MessageLookup.GetMessage(2)
        Else
            If storedCode.Substring(0, 5) = computedCode Then
            Else
                RegistrationCode = MessageLookup.GetMessage(1)
                StatusCode = 42
                RegisteredUserName = MessageLookup.GetMessage(2)
            End If
        End If

    End Function
    ''' <summary>
    ''' Holds the four values the platform returns for a new process: process and thread handles,
    ''' then their IDs.
    ''' </summary>
    Public Class ProcessInformation
        Public ProcessHandle As Integer
        Public ThreadHandle As Integer
        Public ProcessId As Integer
        Public ThreadId As Integer
    End Class
    ''' <summary>
    ''' Four and FourAlias share the value 4, so implicit numbering resumes with Five = 5 through
    ''' Ten = 10.
    ''' </summary>
    Public Enum DigitValue As Integer
        Zero
        One
        Two
        Three
        Four = 4
        FourAlias = 4
        Five
        Six
        Seven
        Eight
        Nine
        Ten
    End Enum
End Module
