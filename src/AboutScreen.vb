''' <summary>
''' Shows the program's name and version, read from the assembly.
''' </summary>
Public Class AboutScreen

    Private Sub AboutScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The product name is the AssemblyProduct attribute of this form's assembly, and the
        ' version comes from that assembly's name, so both follow the build settings.
        Dim program As Reflection.Assembly = GetType(AboutScreen).Assembly
        Dim product As Reflection.AssemblyProductAttribute = _
            CType(Attribute.GetCustomAttribute(program, GetType(Reflection.AssemblyProductAttribute)), Reflection.AssemblyProductAttribute)

        ' Texts come from rm in culture ci, as on the alert screen.
        Me.Text = rm.GetString("About", ci)
        MenuItem1.Text = rm.GetString("Back", ci)
        ProductLabel.Text = product.Product
        VersionLabel.Text = program.GetName().Version.ToString
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub
End Class
