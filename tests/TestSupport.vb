Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's pieces the way StartupModule.Main joins them (splash, element tables, main
''' window created and loaded), without the message boxes of the demo notice, which block a test.
''' </summary>
Public Module TestSupport
    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(ChemRef.Main).Assembly.Location)

    ''' <summary>Points the registry stand-in at a file holding no owner name (name is Nothing).</summary>
    Public Sub SetOwnerName(ByVal name As String)
        Dim file As String = Path.Combine(Folder, "test-registry.txt")
        If IO.File.Exists(file) Then IO.File.Delete(file)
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

    ''' <summary>Presses and releases the stylus at one point of a picture.</summary>
    Public Sub Tap(ByVal picture As Control, ByVal x As Integer, ByVal y As Integer)
        Mouse(picture, "OnMouseDown", x, y)
        Mouse(picture, "OnMouseUp", x, y)
    End Sub

    ''' <summary>Runs act on the next modal form, from inside its modal loop; dispose the timer after.</summary>
    Public Function OnModal(ByVal act As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible Then
                                       t.Stop()
                                       act(f)
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Picks a Help > About item and presses OK on the AboutForm it shows; returns its status line.</summary>
    Public Function ShowAbout(ByVal about As MenuItem) As String
        Dim seen As String = Nothing
        Using OnModal(Sub(f)
                          seen = CType(f, ChemRef.AboutForm).RegisteredToLabel.Text
                          CType(f, ChemRef.AboutForm).OkButton.PerformClick()
                      End Sub)
            about.PerformClick()
        End Using
        Return seen
    End Function

    ''' <summary>Calls a private handler of a form by name.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>True once a drawing surface has been disposed (any use of it then throws).</summary>
    Public Function Released(ByVal g As Graphics) As Boolean
        Try
            Dim bounds As RectangleF = g.ClipBounds
            Return False
        Catch ex As ArgumentException
            Return True
        End Try
    End Function

    ''' <summary>Reads a private field of a form.</summary>
    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function
End Module
