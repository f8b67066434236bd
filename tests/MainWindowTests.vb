Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithContentDisabledAndNoConnectionShown()
        Using frm As New frmMain
            frm.Show()
            Assert.False(frm.tblContentLayout.Enabled)
            Assert.Equal("-", frm.lblConnectionAddress.Text)
            Assert.Equal("-", frm.lblEncoding.Text)
        End Using
    End Sub

End Class
