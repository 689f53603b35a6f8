''' <summary>The version dialog, as the main window opens it from its menu.</summary>
Public Class VersionTests

    Private Shared Function Open() As Frm_Version
        Dim form As New Frm_Version()
        form.ProcKbn = 0
        Return Ui.Show(form)
    End Function

    Private Shared Sub EnterKey(form As Frm_Version, part1 As String, part2 As String, part3 As String)
        form.txtLicensecd1.Text = part1
        form.txtLicensecd2.Text = part2
        form.txtLicensecd3.Text = part3
        form.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub ShowsFreeEditionAndRefusesKeys()
        Ui.ResetBase()
        Using form As Frm_Version = Open()
            Assert.Equal({"登録はここをダブルクリック！", "無料版（一部制限付き）", "1", "期限はありません", "Ver1.1"},
                         {form.lblLicense.Text, form.lblName.Text, form.lblCount.Text, form.lblLimit.Text, form.lblVersion.Text})
            ' A label has no PerformClick, so Ui.Click calls its protected OnDoubleClick by
            ' reflection to open the key entry.
            Ui.Click(form.lblLicense, "OnDoubleClick")
            Assert.True(form.txtLicensecd1.Visible)
            Assert.Equal("無料版（一部制限付き）", form.txtName.Text)

            ' The second part is three characters long; the form must answer with ERROR_CD(1) and
            ' mark that box magenta.
            EnterKey(form, "ABCD", "EFG", "HIJKL")
            Assert.Equal("ライセンスキーに誤りがあります。 - ERROR_CD(1)", form.lblErr.Text)
            Assert.Equal(Color.Magenta, form.txtLicensecd2.BackColor)

            ' Parts of the right lengths but a padded first part: the spaces are trimmed back into
            ' the box, yet the key still fails with ERROR_CD(2).
            EnterKey(form, " ABCD ", "EFGH", "IJKLM")
            Assert.Equal("ライセンスキーに誤りがあります。 - ERROR_CD(2)", form.lblErr.Text)
            Assert.Equal("ABCD", form.txtLicensecd1.Text)
        End Using
        ' A refused key must leave no Customer.xml behind.
        Assert.False(File.Exists(Path.Combine(Ui.BasePath, "Customer.xml")))
    End Sub

    <Fact>
    Public Sub NameLabelOpensNameEntryAndOkWithoutChangeCloses()
        Ui.ResetBase()
        Using form As Frm_Version = Open()
            Ui.Click(form.lblName, "OnDoubleClick")
            Assert.True(form.txtName.Visible)
            Assert.False(form.txtLicensecd1.Visible)
            ' Unchanged name entry still reports ERROR_CD(1).
            form.btnOK.PerformClick()
            Assert.Equal("ライセンスキーに誤りがあります。 - ERROR_CD(1)", form.lblErr.Text)
        End Using
        ' A fresh form with nothing opened: OK sets RetCd to 0 and hides it.
        Using form As Frm_Version = Open()
            form.btnOK.PerformClick()
            Assert.Equal(0, form.RetCd)
            Assert.False(form.Visible)
        End Using
    End Sub
End Class
