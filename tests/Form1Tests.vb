Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub ArrancaConForm1YEjecutaLoad()
        Dim formulario As versionFichero.Form1 = versionFichero.My.MyProject.Forms.Form1
        formulario.Show()
        Application.DoEvents()

        Assert.Equal("Comprobando versiones homologadas", formulario.Text)
        Assert.Equal(Color.White, formulario.BackColor)
        formulario.Close()
    End Sub

End Class
