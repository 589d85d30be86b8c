Imports System.Linq

Public Class AboutTests
    <Fact>
    Public Sub AboutTurnsMethaneSaysUnregisteredAndRegisterWithoutOwnerDoesNothing()
        Dim main As ChemRef.Main = StartMain()
        Dim about As ChemRef.About = Nothing
        Dim label As String = Nothing
        Dim turned As Boolean
        Dim stray As Boolean
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               about = Application.OpenForms.OfType(Of ChemRef.About)().FirstOrDefault()
                               ' The tick retries every 200 ms until the dialog is open and its
                               ' picture has a first frame.
                               If about Is Nothing OrElse about.picMethane.Image Is Nothing Then Return
                               ' Stopping first keeps the DoEvents loop below from running this
                               ' handler again.
                               t.Stop()
                               label = about.lblRegisteredTo.Text
                               Dim first As New Bitmap(about.picMethane.Image)
                               ' Pumping messages for 600 ms, instead of sleeping, lets the
                               ' dialog's own timer draw later frames.
                               Dim until As Date = Now.AddMilliseconds(600)
                               While Now < until
                                   Application.DoEvents()
                               End While
                               Dim later As New Bitmap(about.picMethane.Image)
                               ' Any changed pixel in the top-left 60 by 60 square counts as the
                               ' picture having turned.
                               For x As Integer = 0 To 59
                                   For y As Integer = 0 To 59
                                       If first.GetPixel(x, y) <> later.GetPixel(x, y) Then turned = True
                                   Next
                               Next
                               ' A message box here would block: the guard closes it, so the test fails instead.
                               Dim guard As New Timer With {.Interval = 300}
                               AddHandler guard.Tick, Sub()
                                                          For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                              If Not TypeOf f Is ChemRef.Main AndAlso Not TypeOf f Is ChemRef.About Then stray = True : f.Close()
                                                          Next
                                                      End Sub
                               guard.Start()
                               about.txtCool.Text = "12345"
                               about.btnRegister.PerformClick()
                               ' Disposing the guard before OK is clicked keeps it from firing
                               ' once the dialog is gone.
                               guard.Dispose()
                               about.btnOK.PerformClick()
                           End Sub
        Try
            t.Start()
            main.mnuHelpAbout.PerformClick()
            Assert.Equal("Unregistered!", label)
            Assert.True(turned, "methane turns")
            Assert.False(stray, "REGISTER without an owner name shows nothing")
            Assert.True(about.IsDisposed)
            Assert.False(about.Timer1.Enabled, "closing stops the timer")
            ' The drawing field is read by its private name, so renaming it breaks this check.
            Assert.True(Released(GetField(about, "objDisplay")), "each frame releases its drawing surfaces")
        Finally
            t.Dispose()
            main.Close()
        End Try
    End Sub
End Class
