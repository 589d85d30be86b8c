''' <summary>
''' Checks the toolbar of the reference and calculator forms. The first test shows each of ten forms
''' in turn after StartMain and finds its ToolBar by scanning the form's top-level controls. It then
''' requires the bar to end inside the client area, and each button's centre, moved from bar to form
''' coordinates, to hit the bar itself through GetChildAtPoint, so no other control covers it. The
''' second test opens ClassesForm from the menu and raises the bar's protected OnButtonClick for the
''' first button by reflection. It expects the tool to be closed or hidden and the main window to be
''' visible again.
''' </summary>
Public Class ToolbarTests
    Private Shared Function ToolBarOf(ByVal form As Form) As ToolBar
        For Each c As Control In form.Controls
            If TypeOf c Is ToolBar Then Return c
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub EveryToolBarButtonIsInsideTheFormAndOnTop()
        Dim main As ChemRef.Main = StartMain()
        Try
            For Each form As Form In New Form() {New ChemRef.ClassesForm, New ChemRef.FunctionalGroupsForm, New ChemRef.ConstantsForm, New ChemRef.UnitConverterForm, New ChemRef.TrendForm, New ChemRef.WeightFractionForm, New ChemRef.SolutionForm, New ChemRef.MolecularWeightForm, New ChemRef.MolMassForm, New ChemRef.MoleculeViewerForm}
                form.Show()
                Application.DoEvents()
                Dim bar As ToolBar = ToolBarOf(form)
                Assert.True(bar.Bottom <= form.ClientSize.Height, form.GetType().Name)
                For Each button As ToolBarButton In bar.Buttons
                    Dim centre As New Point(bar.Left + button.Rectangle.Left + button.Rectangle.Width \ 2, bar.Top + button.Rectangle.Top + button.Rectangle.Height \ 2)
                    Assert.Same(bar, form.GetChildAtPoint(centre))
                Next
                form.Close()
            Next
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheToolAndShowsTheTable()
        Dim main As ChemRef.Main = StartMain()
        Try
            main.mnuOrganicClasses.PerformClick()
            Application.DoEvents()
            Dim tool As Form = Application.OpenForms.OfType(Of ChemRef.ClassesForm)().Single()
            Assert.False(main.Visible)
            Dim bar As ToolBar = ToolBarOf(tool)
            CallPrivate(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons(0)))
            Application.DoEvents()
            Assert.True(tool.IsDisposed Or Not tool.Visible)
            Assert.True(main.Visible)
        Finally
            main.Close()
        End Try
    End Sub
End Class
