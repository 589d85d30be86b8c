''' <summary>
''' Starts the application: it shows a splash form, runs the registration check, loads element data
''' and then runs the main form's message loop until that form closes. Both form references are kept
''' in module fields so DisposeForms can release them later. CheckRegistration repeats the
''' registration decision with literal text instead of message entries and sets the same
''' RegistrationModule fields.
''' </summary>
Module StartupModule

    ''' <summary>
    ''' Set by ShowSplash and RunMainForm; they stay Nothing until those run, which DisposeForms
    ''' checks.
    ''' </summary>
    Public _splashForm As SplashForm
    Public _mainForm As Main


    ''' <summary>
    ''' Order matters: the splash is visible before the registration check, which may show message
    ''' boxes, and element data is loaded before the main form is created.
    ''' </summary>
    Public Sub Main()
        ShowSplash()

        RegistrationModule.InitializeSettings()
        ' Processes pending window messages so the splash form can paint between the blocking
        ' steps.
        Application.DoEvents()
        ElementData.PopulateArrays()

        Application.DoEvents()
        ' Application.Run blocks until the main form closes, so Main ends only then.
        RunMainForm()
    End Sub
    Public Function ShowSplash()
        _splashForm = New SplashForm
        _splashForm.Show()
    End Function
    Public Function RunMainForm()
        _mainForm = New Main
        Application.Run(_mainForm)
    End Function
    ''' <summary>
    ''' Disposes whichever forms were created, then forces a garbage collection.
    ''' </summary>
    Public Function DisposeForms()
        If _mainForm Is Nothing = False Then
            _mainForm.Dispose()
        End If
        If _splashForm Is Nothing = False Then
            _splashForm.Dispose()
        End If
        GC.Collect()
    End Function
    ''' <summary>
    ''' Same decision as InitializeSettings, but it writes "00000" and "N/A" directly, records
    ''' success only in the local isRegistered and sets no StatusCode.
    ''' </summary>
    Public Function CheckRegistration()
        Dim isRegistered As Boolean

        If RegistrationModule.ReadRegistryData = "" Then
            RegistrationModule.RegistrationCode = "00000"
            isRegistered = False
            RegistrationModule.RegisteredUserName = "N/A"
            MsgBox("You must enter a user name under 'Settings/Owner Information' before this software can be registered.", MsgBoxStyle.Information, "Notice")
            MsgBox("This software is not registered and is running in DEMO mode!" + vbLf + vbLf + _
                "Note: Only information on elements 1 to 36 will be available, calculators are limited to six characters of input, only 'General Constants' are available, trending is limited to radius data, and the 3D model viewer will only display some of the models." + _
                vbLf + vbLf + "PLEASE REGISTER TO UNLOCK ALL FEATURES!", MsgBoxStyle.Exclamation, "UNREGISTERED!")
        ElseIf RegistrationModule.CleanRegistryText = "" Then
            RegistrationModule.RegistrationCode = "00000"
            isRegistered = False
            RegistrationModule.RegisteredUserName = "N/A"
            MsgBox("You must enter a user name under 'Settings/Owner Information' before this software can be registered.", MsgBoxStyle.Information, "Notice")
            MsgBox("This software is not registered and is running in DEMO mode!" + vbLf + vbLf + _
                "Note: Only information on elements 1 to 36 will be available, calculators are limited to six characters of input, only 'General Constants' are available, trending is limited to radius data, and the 3D model viewer will only display some of the models." + _
                vbLf + vbLf + "PLEASE REGISTER TO UNLOCK ALL FEATURES!", MsgBoxStyle.Exclamation, "UNREGISTERED!")
        Else
            Dim strUserInfo As String
            Dim arrUserInfo() As String
            strUserInfo = RegistrationModule.ReadLicenseFile()

            ' The license line must hold at least five comma-separated fields, and fields 1 to 3
            ' must be numeric text.
            arrUserInfo = strUserInfo.Split(",")

            RegistrationModule.UseSignificantDigits = arrUserInfo(1)
            RegistrationModule.CaseInsensitive = arrUserInfo(2)
            RegistrationModule.ShowTrendLabels = arrUserInfo(3)
            RegistrationModule.ImagePath = arrUserInfo(4)

            ' Registered only when the first five characters of the license line equal the code
            ' hashed from the registry name.
            If strUserInfo.Substring(0, 5) = RegistrationModule.ComputeRegistrationCode Then
                RegistrationModule.RegisteredUserName = RegistrationModule.CleanRegistryText
                RegistrationModule.RegistrationCode = RegistrationModule.ComputeRegistrationCode
                isRegistered = True
            Else
                RegistrationModule.RegisteredUserName = "N/A"
                RegistrationModule.RegistrationCode = "00000"
                isRegistered = False
                MsgBox("This software is not registered and is running in DEMO mode!" + vbLf + vbLf + _
                    "Note: Only information on elements 1 to 36 will be available, calculators are limited to six characters of input, only 'General Constants' are available, trending is limited to radius data, and the 3D model viewer will only display some of the models." + _
                    vbLf + vbLf + "PLEASE REGISTER TO UNLOCK ALL FEATURES!", MsgBoxStyle.Exclamation, "UNREGISTERED!")
            End If
        End If
    End Function

End Module
