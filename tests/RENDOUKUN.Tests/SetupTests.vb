''' <summary>The format setup screen, as the main window opens it for the free edition.</summary>
Public Class SetupTests
    Implements IDisposable

    ''' <summary>
    ''' Created per test and disposed before the form.
    ''' </summary>
    Private ReadOnly Dialogs As New Ui()
    ''' <summary>
    ''' Stays Nothing in a test that never opens the screen, which is why Dispose checks it.
    ''' </summary>
    Private Form As Frm_Setup

    Public Sub New()
        Ui.ResetBase()
        ' The definition folder starts empty, so only the files a test writes appear in the list.
        Directory.CreateDirectory(Ui.DefPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        If Form IsNot Nothing Then Form.Dispose()
    End Sub

    Private Sub Open()
        Form = Ui.Show(New Frm_Setup() With {.TrialFlg = "z"})
    End Sub

    ''' <summary>Chooses an entry of the format list and presses F12 決定.</summary>
    Private Sub Decide(index As Integer)
        ' Index 0 is " ※新規に追加する", a new format; higher indexes are existing formats in sorted
        ' order.
        Form.cmbStyleSelect.SelectedIndex = index
        Form.cmbStyleSelect.Focus()
        Ui.Press(Form.cmbStyleSelect, Keys.F12)
    End Sub

    ''' <summary>Types a value into a cell, as a user does, the new row included.</summary>
    Private Sub Type(row As Integer, column As Integer, text As String)
        ' BeginEdit(True) selects the cell text, setting EditingControl.Text replaces it, and
        ' EndEdit commits it. Typing into the last row, the new row, adds a row numbered after the
        ' others.
        Dim grid As DataGridView = Form.dgvMeisai
        grid.CurrentCell = grid(column, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    Private Function Cells() As String()
        Dim grid As DataGridView = Form.dgvMeisai
        ' Rows.Count - 1 leaves out the trailing new row. The four columns are joined by ",", so a
        ' value such as "A,1" makes five comma parts.
        Return Enumerable.Range(0, grid.Rows.Count - 1).Select(Function(i) String.Join(",", Enumerable.Range(0, 4).Select(Function(j) grid(j, i).Value.ToString()))).ToArray()
    End Function

    Private Shared Function Def(name As String) As String
        Return File.ReadAllText(Path.Combine(Ui.DefPath, name), Text.Encoding.GetEncoding(932))
    End Function

    <Fact>
    Public Sub RegistersANewFormat()
        ' The name " 売上 " is saved as 売上, and Tab mode gives the file name 売上_tab_txt.ibs. The
        ' value X "Y" is written as "X ""Y""", with its quotes doubled.
        Open()
        Decide(0)
        Assert.Equal("", Form.lblErrMsg.Text)
        Form.txtFileName.Text = " 売上 "
        Form.rbtTab.Checked = True
        Type(0, 1, "会社")
        Type(0, 2, "セル位置")
        Type(0, 3, "A,1")
        Type(1, 1, "区分")
        Type(1, 2, "固定値")
        Type(1, 3, "X ""Y""")
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal("フォーマットの登録が完了しました。", Form.lblErrMsg.Text)
        Assert.Equal(Text.Encoding.GetEncoding(932).GetBytes("""1"",""会社"",""セル位置"",""A,1""" & vbCrLf & """2"",""区分"",""固定値"",""X """"Y""""""" & vbCrLf),
                     File.ReadAllBytes(Path.Combine(Ui.DefPath, "売上_tab_txt.ibs")))
        Assert.Equal({" ※新規に追加する", "売上"}, Form.cmbStyleSelect.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub OpensAFormatAndRegistersItUnderANewName()
        ' The file numbers 5 and 9 are shown renumbered 1 and 2 once the format is opened.
        Ui.WriteDef("旧_com_csv.ibs", """5"",""会社"",""セル位置"",""A,1""", """9"",""連番"",""ナンバリング"",""10""")
        Open()
        Decide(1)
        Assert.Equal({"1,会社,セル位置,A,1", "2,連番,ナンバリング,10"}, Cells())
        Assert.Equal({"旧", "csv"}, {Form.txtFileName.Text, Form.txtIdentifier.Text})
        Assert.True(Form.rbtCom.Checked)
        Assert.True(Form.btnOutput.Enabled And Form.btnDelete.Enabled And Not Form.btnInput.Enabled)
        ' After renaming to 新 with modifier dat, only 新_com_dat.ibs remains, so registering under
        ' a new name removes the old file.
        Form.txtFileName.Text = "新"
        Form.txtIdentifier.Text = "dat"
        Type(2, 1, "区分")
        Type(2, 2, "固定値")
        Type(2, 3, "X")
        Type(1, 3, "100")
        Assert.Equal({"1,会社,セル位置,A,1", "2,連番,ナンバリング,100", "3,区分,固定値,X"}, Cells())
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal("フォーマットの登録が完了しました。", Form.lblErrMsg.Text)
        Assert.Equal({"新_com_dat.ibs"}, Directory.GetFiles(Ui.DefPath).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal("""1"",""会社"",""セル位置"",""A,1""" & vbCrLf & """2"",""連番"",""ナンバリング"",""100""" & vbCrLf & """3"",""区分"",""固定値"",""X""" & vbCrLf, Def("新_com_dat.ibs"))
    End Sub

    <Fact>
    Public Sub KeepsTheOpenedFormatWhenTheRenamedFileCannotBeMadeThenRenamesIt()
        Ui.WriteDef("旧_com_csv.ibs", """1"",""会社"",""セル位置"",""A,1""")
        Open()
        Decide(1)
        Form.txtFileName.Text = New String("あ"c, 100)
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.StartsWith("様式設定ファイル確認時にエラーが発生しました。", Assert.Single(Dialogs.Messages))
        Assert.Equal("""1"",""会社"",""セル位置"",""A,1""", Def("旧_com_csv.ibs").TrimEnd())
        Form.txtFileName.Text = "新"
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal({"新_com_csv.ibs"}, Directory.GetFiles(Ui.DefPath).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub ImportsADefinitionCsvIntoANewFormat()
        Dim csv As String = Path.Combine(Ui.BasePath, "import.csv")
        ' The imported numbers 7 and 8 are renumbered 1 and 2, and "x,y" is kept whole as one
        ' value.
        File.WriteAllText(csv, """7"",""会社"",""セル位置"",""B,2""" & vbCrLf & """8"",""固定"",""固定値"",""x,y""" & vbCrLf, Text.Encoding.GetEncoding(932))
        Open()
        Decide(0)
        Dialogs.Files.Enqueue(csv)
        Ui.Press(Form.dgvMeisai, Keys.F5)
        Assert.Equal("取込処理が完了しました。", Form.lblErrMsg.Text)
        Assert.Equal({"1,会社,セル位置,B,2", "2,固定,固定値,x,y"}, Cells())
    End Sub

    <Fact>
    Public Sub ExportsTheGridToACsvFile()
        Ui.WriteDef("出力_com_csv.ibs", """1"",""会社"",""セル位置"",""A,1""", """2"",""引用"",""固定値"",""a""""b""")
        Dim csv As String = Path.Combine(Ui.BasePath, "export.csv")
        ' Deleting the file first means it can only exist after this test if the export made it.
        File.Delete(csv)
        Open()
        Decide(1)
        Dialogs.Files.Enqueue(csv)
        Ui.Press(Form.dgvMeisai, Keys.F6)
        Assert.Equal("出力処理が完了しました。", Form.lblErrMsg.Text)
        Assert.Equal("出力.csv", Dialogs.Offered(0))
        Assert.Equal("""1"",""会社"",""セル位置"",""A,1""" & vbCrLf & """2"",""引用"",""固定値"",""a""""b""" & vbCrLf, File.ReadAllText(csv, Text.Encoding.GetEncoding(932)))
    End Sub

    <Fact>
    Public Sub DeletesTheOpenedFormat()
        Ui.WriteDef("消去_tab_txt.ibs", """1"",""会社"",""セル位置"",""A,1""")
        Open()
        Decide(1)
        ' Cancel keeps the file. The second F8 deletes it, and both presses show the same
        ' confirmation.
        Dialogs.Answers.Enqueue(DialogResult.Cancel)
        Ui.Press(Form.dgvMeisai, Keys.F8)
        Assert.True(File.Exists(Path.Combine(Ui.DefPath, "消去_tab_txt.ibs")))
        Ui.Press(Form.dgvMeisai, Keys.F8)
        Assert.Equal({"選択したフォーマット設定を削除します。", "選択したフォーマット設定を削除します。"}, Dialogs.Messages)
        Assert.Equal("フォーマットを削除しました。", Form.lblErrMsg.Text)
        Assert.Empty(Directory.GetFiles(Ui.DefPath))
        Assert.Equal({" ※新規に追加する"}, Form.cmbStyleSelect.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub RowMenuInsertsDeletesCopiesAndPastesRows()
        Ui.WriteDef("行_com_csv.ibs", """1"",""a"",""固定値"",""1""", """2"",""b"",""固定値"",""2""", """3"",""c"",""固定値"",""3""")
        Open()
        Decide(1)
        Dim grid As DataGridView = Form.dgvMeisai
        ' Selecting rows 0 and 1 inserts two blank rows above them, and numbering is redone as 1
        ' to 5.
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        grid.Rows(0).Selected = True
        Form.tsmInsertRows.PerformClick()
        Assert.Equal({"1,,,", "2,,,", "3,a,固定値,1", "4,b,固定値,2", "5,c,固定値,3"}, Cells())
        ' Rows 1 to 3 are deleted after the OK answer, leaving the blank row and c renumbered 1
        ' and 2.
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        grid.Rows(2).Selected = True
        grid.Rows(3).Selected = True
        Dialogs.Answers.Enqueue(DialogResult.OK)
        Form.tsmDeleteRows.PerformClick()
        Assert.Equal({"1,,,", "2,c,固定値,3"}, Cells())
        ' Copying row 1 and pasting it onto row 0 takes the item, kind and value, while row 0
        ' keeps No 1.
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        Form.tsmCopy.PerformClick()
        grid.CurrentCell = grid(1, 0)
        grid.ClearSelection()
        grid.Rows(0).Selected = True
        Form.tsmPaste.PerformClick()
        Assert.Equal({"1,c,固定値,3", "2,c,固定値,3"}, Cells())
        ' Changing row 0 to d with ナンバリング keeps its value 3, which is then saved over
        ' 行_com_csv.ibs.
        Type(0, 1, "d")
        Type(0, 2, "ナンバリング")
        Ui.Press(grid, Keys.F12)
        Assert.Equal("""1"",""d"",""ナンバリング"",""3""" & vbCrLf & """2"",""c"",""固定値"",""3""" & vbCrLf, Def("行_com_csv.ibs"))
    End Sub

    <Fact>
    Public Sub F1GoesBackAfterItsQuestionThenCloses()
        Open()
        Decide(0)
        Form.txtFileName.Text = "途中"
        ' No keeps the input and registering stays enabled. Yes clears it and the button becomes
        ' "F1 閉じる", so the next F1 hides the screen without writing any file.
        Dialogs.Answers.Enqueue(DialogResult.No)
        Ui.Press(Form.dgvMeisai, Keys.F1)
        Assert.True(Form.btnRegister.Enabled)
        Dialogs.Answers.Enqueue(DialogResult.Yes)
        Ui.Press(Form.dgvMeisai, Keys.F1)
        Assert.Equal({"フォーマットの入力を中止しますがよろしいですか？", "フォーマットの入力を中止しますがよろしいですか？"}, Dialogs.Messages)
        Assert.False(Form.btnRegister.Enabled)
        Assert.Equal("", Form.txtFileName.Text)
        Assert.Equal("F1 閉じる", Form.btnQuit.Text)
        Ui.Press(Form.cmbStyleSelect, Keys.F1)
        Assert.False(Form.Visible)
        Assert.Empty(Directory.GetFiles(Ui.DefPath))
    End Sub

    <Theory>
    <InlineData("", "", "", "", "フォーマット名称を入力してください。")>
    <InlineData("a/b", "", "", "", "フォーマット名称に使用できない文字が使われています。")>
    <InlineData("名", "c5v", "", "", "修飾子に使用できない文字が使われています。")>
    <InlineData("名", "cs", "", "", "修飾子は英字3桁で入力してください。")>
    <InlineData("名", "csv", Nothing, "", "登録するデータを入力してください。")>
    <InlineData("名", "csv", "", "X", "項目名を入力してください。 - 1行目")>
    <InlineData("名", "csv", "項目", "", "設定内容を選択してください。 - 1行目")>
    <InlineData("名", "csv", "セル位置", "A1", "設定値は「 A , 1 」の形式で入力してください。 - 1行目")>
    <InlineData("名", "csv", "セル位置", "a,1", "設定値（カラム値）が不正です。 - 1行目")>
    <InlineData("名", "csv", "セル位置", "A,一", "設定値（行番号）が不正です。 - 1行目")>
    <InlineData("名", "csv", "セル位置", "A,1048577", "設定値（行番号）が不正です。 - 1行目")>
    <InlineData("名", "csv", "ナンバリング", "一", "設定値が不正（数値以外）です。 - 1行目")>
    <InlineData("名", "txt", "固定値", "a" & vbTab & "b", "タブ区切りの場合、設定値にタブ文字は指定できません。 - 1行目")>
    Public Sub RegisterRefusesWithItsMessage(name As String, modifier As String, kind As String, value As String, message As String)
        ' A kind of Nothing types no row at all. "" leaves the item name empty, and "項目" leaves
        ' the kind column unset. Tab mode is set only for the txt case, to test a tab inside a
        ' value. 1048577 is one row past 1048576.
        Open()
        Decide(0)
        Form.txtFileName.Text = name
        Form.txtIdentifier.Text = modifier
        Form.rbtTab.Checked = modifier = "txt"
        If kind IsNot Nothing Then
            Type(0, 1, If(kind = "", "", "項目"))
            If kind <> "項目" Then Type(0, 2, kind)
            Type(0, 3, value)
        End If
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal(message, Form.lblErrMsg.Text)
        Assert.Empty(Directory.GetFiles(Ui.DefPath))
    End Sub

    <Fact>
    Public Sub RegisterAsksBeforeSavingAnOverlongValue()
        Open()
        Decide(0)
        Form.txtFileName.Text = "長"
        Type(0, 1, "項目")
        Type(0, 2, "固定値")
        ' A value of 101 あ exceeds the item length. Answering No saves nothing, and Yes saves the
        ' file.
        Type(0, 3, New String("あ"c, 101))
        Dialogs.Answers.Enqueue(DialogResult.No)
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Empty(Directory.GetFiles(Ui.DefPath))
        Dialogs.Answers.Enqueue(DialogResult.Yes)
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal(2, Dialogs.Messages.Count)
        Assert.StartsWith("入力データに既定の項目長を超える項目がありました。（1行目　設定値）", Dialogs.Messages(0))
        Assert.True(File.Exists(Path.Combine(Ui.DefPath, "長_com_csv.ibs")))
    End Sub

    <Theory>
    <InlineData("""1"",""会社"",""セル位置""", "（フィールド数：3）")>
    <InlineData("""一"",""会社"",""セル位置"",""A,1""", "（「No」が数値でない）")>
    <InlineData(Nothing, "（空ファイル）")>
    Public Sub RefusesABadDefinitionFileOnOpenAndImport(line As String, reason As String)
        ' The bad file is refused on open and 決定 stays enabled. The same content is then refused
        ' on import, leaving only the new row.
        Ui.WriteDef("壊_com_csv.ibs", If(line Is Nothing, {}, {line}))
        Open()
        Decide(1)
        Assert.Equal("フォーマット設定ファイルが不正です。" & reason, Form.lblErrMsg.Text)
        Assert.True(Form.btndecide.Enabled)
        File.Delete(Path.Combine(Ui.DefPath, "壊_com_csv.ibs"))
        Form.Dispose()
        Open()
        Decide(0)
        Dialogs.Files.Enqueue(Path.Combine(Ui.DefPath, "..", "bad.csv"))
        File.WriteAllLines(Path.Combine(Ui.BasePath, "bad.csv"), If(line Is Nothing, {}, {line}), Text.Encoding.GetEncoding(932))
        Form.btnInput.PerformClick()
        Assert.Equal("フォーマット設定ファイルが不正です。" & reason, Form.lblErrMsg.Text)
        Assert.Equal(1, Form.dgvMeisai.Rows.Count)
    End Sub

    <Fact>
    Public Sub FreeEditionKeepsOneFormat()
        ' With one format already saved, registering a second is refused.
        Ui.WriteDef("一_com_csv.ibs", """1"",""a"",""固定値"",""1""")
        Open()
        Decide(0)
        Form.txtFileName.Text = "二"
        Type(0, 1, "b")
        Type(0, 2, "固定値")
        Type(0, 3, "2")
        Ui.Press(Form.dgvMeisai, Keys.F12)
        Assert.Equal("お試し版、無料版では、これ以上登録できません。", Form.lblErrMsg.Text)
        Form.Dispose()
        ' Once two format files exist, even opening one shows the limit and disables registering.
        Ui.WriteDef("二_com_csv.ibs", """1"",""b"",""固定値"",""2""")
        Open()
        Decide(1)
        Assert.Equal("お試し版、無料版では、これ以上登録できません。", Form.lblErrMsg.Text)
        Assert.False(Form.btnRegister.Enabled)
    End Sub
End Class
