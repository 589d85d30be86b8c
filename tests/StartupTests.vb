''' <summary>
''' Checks the state StartMain leaves: status code not 17, hydrogen as the active element with name
''' and number set, the shared display bitmap on the main picture, and 36 entries in the symbol
''' list.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub StartShowsHydrogenInDemoMode()
        Dim main As ChemRef.Main = StartMain()
        Try
            Assert.NotEqual(17, ChemRef.RegistrationModule.StatusCode)
            Assert.Equal("H", GetField(main, "strActiveElement"))
            Assert.Equal("Hydrogen", GetField(main, "strElementName"))
            Assert.Equal("1", GetField(main, "strElementNumber"))
            Assert.Same(main.objDisplayBitmap, main.picMain.Image)
            Assert.Equal(36, main.lstSymbols.Items.Count)
        Finally
            main.Close()
        End Try
    End Sub
End Class
