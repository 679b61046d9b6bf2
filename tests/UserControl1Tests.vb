''' <summary>
''' The control on a Form, as a host uses it: ParentControl is set before Load. Mono's WebBrowser
''' has no document, so the calls into the page are tested from the page's side (map.test.js).
''' </summary>
Public Class UserControl1Tests
    Private Shared Function Host(ByVal form As Form) As UserControl1
        Dim map As New UserControl1
        map.ParentControl = map
        form.Controls.Add(map)
        form.Show()
        Return map
    End Function

    <Fact>
    Public Sub LoadHandsParentControlToThePageAndDisablesTheSpinner()
        Using form As New Form
            Dim map = Host(form)
            Assert.Same(map, CType(map.Controls("WebBrowser1"), WebBrowser).ObjectForScripting)
            Assert.False(map.Controls("NumericUpDown1").Enabled)
            ' The docked page lies under the button bar, so a click there reaches the button.
            Assert.Same(map.Controls("Button1"), map.GetChildAtPoint(map.Controls("Button1").Location))
        End Using
    End Sub

    <Fact>
    Public Sub CallbacksEnableTheSpinnerUpToTheLastIndexPassed()
        Using form As New Form, closer As New Timer With {.Interval = 300}
            Dim map = Host(form)
            Dim spinner = CType(map.Controls("NumericUpDown1"), NumericUpDown)
            ' Each callback shows a message box; the timer closes it.
            AddHandler closer.Tick, Sub() Array.ForEach(Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToArray(), Sub(f) f.Close())
            closer.Start()
            map.CreateNewMark(3, "25083859", "121563690")
            Assert.True(spinner.Enabled)
            Assert.Equal(3D, spinner.Maximum)
            map.CreatePictureLatLon(2, "25084859", "121563690")
            Assert.Equal(2D, spinner.Maximum)
        End Using
    End Sub
End Class
