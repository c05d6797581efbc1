Imports 建築積算データチェックツール

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithTitleAndVersion()
        Using form As New frm_SekisanTool()
            form.Show()
            Application.DoEvents()
            Dim version = Diagnostics.FileVersionInfo.GetVersionInfo(GetType(frm_SekisanTool).Assembly.Location).FileVersion
            Assert.Equal("建築積算データチェックツール  Ver" & version, form.Text)
            Assert.True(form.Visible)
            form.Close()
        End Using
    End Sub

End Class
