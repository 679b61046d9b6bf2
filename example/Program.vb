''' <summary>
''' The host's part: a Form with the control, whose page calls back the control itself.
''' </summary>
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "GoogleMapControl", .Width = 620, .Height = 640}
        Dim map As New UserControl1 With {.Dock = DockStyle.Fill}
        map.ParentControl = map
        form.Controls.Add(map)
        map.SetUrl(IO.Path.Combine(Application.StartupPath, "Map.html"), Tab.Mark)
        Application.Run(form)
    End Sub
End Module
