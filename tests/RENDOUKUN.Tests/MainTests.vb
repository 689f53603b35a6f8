''' <summary>The main window: start, exit and the log.</summary>
Public Class MainTests

    ''' <summary>Makes the start form as the application framework makes it.</summary>
    Private Class App
        Inherits RENDOUKUN.My.MyApplication
        ''' <summary>
        ''' OnCreateMainForm sets MainForm the way the application framework does at start-up, so
        ''' the test gets the same start form.
        ''' </summary>
        Public Function StartForm() As Frm_Main
            OnCreateMainForm()
            Return CType(MainForm, Frm_Main)
        End Function
    End Class

    <Fact>
    Public Sub StartListsFormatsSortedUnderBlankRowAndShowsFreeEdition()
        ' With an empty base folder, start-up creates the definition folder and lists only the
        ' blank entry.
        Ui.ResetBase()
        Using form As Frm_Main = Ui.Show(New App().StartForm())
            Assert.True(Directory.Exists(Ui.DefPath))
            Assert.Equal({""}, form.cmbStyleSelect.Items.Cast(Of String)())
        End Using
        ' Zeta is written before Alpha, so the expected Alpha-then-Zeta order shows that the list
        ' is sorted rather than kept in write order.
        Ui.WriteDef("Zeta_tab_txt.ibs", """1"",""a"",""固定値"",""x""")
        Ui.WriteDef("Alpha_com_csv.ibs", """1"",""a"",""固定値"",""x""")
        Using form As Frm_Main = Ui.Show(New App().StartForm())
            Assert.Equal({"", "Alpha", "Zeta"}, form.cmbStyleSelect.Items.Cast(Of String)())
            Assert.Equal("無料版（一部制限付き）", form.lblName.Text)
            Assert.Equal("「連動くん」 Pro (Ver1.1)", form.Text)
            Assert.False(form.LinkLabel1.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExitThanksAndCloses()
        Ui.ResetBase()
        Using form As Frm_Main = Ui.Show(New Frm_Main()), dialogs As New Ui()
            form.tsmClose.PerformClick()
            ' Exit shows this single thank-you message, and the form is then disposed.
            Assert.Equal({"「連動くん」Pro を終了します。" & vbCrLf & vbCrLf & "　　ご利用ありがとうございました！　"}, dialogs.Messages)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub LogLinesLandInTheLogFile()
        ' Showing and disposing a window is enough to write both log lines.
        Using form As Frm_Main = Ui.Show(New Frm_Main())
        End Using
        ' FileShare.ReadWrite lets the log be read while the logger still holds it open.
        Using reader As New StreamReader(New FileStream(Path.Combine(Ui.BasePath, "RENDOUKUN.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim log As String = reader.ReadToEnd()
            Assert.Contains("DEBUG RENDOUKUN.Frm_Main - Begin Rendoukun", log)
            Assert.Contains("DEBUG RENDOUKUN.Frm_Main - Frm_Main_Shown", log)
        End Using
    End Sub

    <Fact>
    Public Sub SetupAndVersionScreensOpenFromTheMenuAndGiveTheWindowBack()
        Ui.ResetBase()
        Using form As Frm_Main = Ui.Show(New Frm_Main()), dialogs As New Ui()
            ' Each queued action runs against the next dialog. F1 on the setup screen's list
            ' closes it, and Enabled then checks that the main window was given back.
            dialogs.Forms.Enqueue(Sub(setup) Ui.Press(CType(setup, Frm_Setup).cmbStyleSelect, Keys.F1))
            form.tsmSetting.PerformClick()
            Assert.True(form.Enabled)
            dialogs.Forms.Enqueue(Sub(version) CType(version, Frm_Version).btnOK.PerformClick())
            form.tsmVersion.PerformClick()
            Assert.True(form.Enabled)
            Assert.Equal("無料版（一部制限付き）", form.lblName.Text)
        End Using
    End Sub
End Class
