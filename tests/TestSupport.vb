Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's pieces the way StartupModule.Main joins them (splash, element tables, main
''' window created and loaded), without the message boxes of the demo notice, which block a test.
''' </summary>
Public Module TestSupport
    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(ChemRef.Main).Assembly.Location)

    ''' <summary>Points the registry stand-in at a file holding the owner name, or at none.</summary>
    Public Sub SetOwnerName(ByVal name As String)
        Dim file As String = Path.Combine(Folder, "test-registry.txt")
        If name Is Nothing Then
            If IO.File.Exists(file) Then IO.File.Delete(file)
        Else
            IO.File.WriteAllText(file, "[" & ChemRef.MessageLookup.GetMessage(19) & "]" & vbLf & ChemRef.MessageLookup.GetMessage(20) & "=" & name & vbLf)
        End If
        Environment.SetEnvironmentVariable("CHEMREF_REGISTRY", file)
    End Sub

    ''' <summary>Writes the settings record the program keeps beside itself.</summary>
    Public Sub WriteSettings(ByVal record As String)
        ChemRef.RegistrationModule.WriteLicenseFile(record)
    End Sub

    ''' <summary>Creates and loads the main window as StartupModule does, in demo mode.</summary>
    Public Function StartMain() As ChemRef.Main
        SetOwnerName(Nothing)
        ChemRef.RegistrationModule.ValidateRegistration()
        ChemRef.StartupModule._splashForm = New ChemRef.SplashForm
        ChemRef.StartupModule._splashForm.Show()
        ChemRef.ElementData.PopulateArrays()
        ChemRef.StartupModule._mainForm = New ChemRef.Main
        ChemRef.StartupModule._mainForm.Show()
        Application.DoEvents()
        Return ChemRef.StartupModule._mainForm
    End Function

    ''' <summary>Raises a control's protected mouse event as the user's pointer would.</summary>
    Public Sub Mouse(ByVal target As Control, ByVal method As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim m As MethodInfo = GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic)
        m.Invoke(target, New Object() {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ''' <summary>Calls a private handler of a form by name.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>Reads a private field of a form.</summary>
    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function
End Module
