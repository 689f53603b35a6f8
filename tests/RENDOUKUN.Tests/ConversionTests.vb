''' <summary>The conversion on the main window: the output file, the conversion, and the free edition's limits.</summary>
Public Class ConversionTests
    Implements IDisposable

    ''' <summary>
    ''' A temp folder that the constructor deletes and recreates, so each test starts with no output
    ''' file.
    ''' </summary>
    Private ReadOnly Output As String = Path.Combine(Path.GetTempPath(), "rendoukun-out")
    ''' <summary>
    ''' Not ReadOnly, because a test replaces the window after writing another definition file.
    ''' </summary>
    Private Form As Frm_Main
    Private ReadOnly Dialogs As New Ui()

    Public Sub New()
        Ui.ResetBase()
        Ui.WriteDef("得意先_com_csv.ibs",
                    """1"",""会社"",""セル位置"",""A,1""",
                    """2"",""金額"",""セル位置"",""B,2""",
                    """3"",""区分"",""固定値"",""X""",
                    """4"",""連番"",""ナンバリング"",""100""",
                    """5"",""空"",""セル位置"",""E,9""")
        Ui.WriteDef("明細_tab_dat.ibs",
                    """1"",""会社"",""セル位置"",""A,1""",
                    """2"",""数"",""セル位置"",""B,2""",
                    """3"",""文"",""セル位置"",""C,3""",
                    """4"",""率"",""セル位置"",""D,4""",
                    """5"",""空"",""セル位置"",""E,9""",
                    """6"",""連番"",""ナンバリング"",""十""")
        If Directory.Exists(Output) Then Directory.Delete(Output, True)
        Directory.CreateDirectory(Output)
        ' The window is shown only after the definition files exist, so its format list contains
        ' them.
        Form = Ui.Show(New Frm_Main())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        Form.Dispose()
    End Sub

    ''' <summary>Chooses a format, names the output file through 参照, then converts one workbook.</summary>
    Private Function Convert(format As Integer, workbook As String) As Byte()
        Form.cmbStyleSelect.SelectedIndex = format
        Dim outFile As String = Path.Combine(Output, "out.txt")
        Dialogs.Files.Enqueue(outFile)
        Form.btnReference.PerformClick()
        Assert.Equal(outFile, Form.txtFileName.Text)
        ' This second queued path is the input workbook that the conversion click asks for.
        Dialogs.Files.Enqueue(Path.Combine(Ui.Data, workbook))
        Ui.Click(Form.pbxRendou)
        Assert.Equal({"ファイル出力が完了しました。"}, Dialogs.Messages)
        Return File.ReadAllBytes(outFile)
    End Function

    ''' <summary>
    ''' Code page 932 is Shift_JIS, so the output is compared byte for byte in that encoding.
    ''' </summary>
    Private Shared Function Sjis(line As String) As Byte()
        Return Text.Encoding.GetEncoding(932).GetBytes(line)
    End Function

    <Fact>
    Public Sub CommaModeQuotesEachFieldOfTheXlsx()
        Assert.Equal({"", "得意先", "明細"}, Form.cmbStyleSelect.Items.Cast(Of String)())
        ' From 得意先_com_csv: A1 gives 株式会社テスト, B2 gives 1234, the fixed value gives X, numbering
        ' gives 100 and E9 gives "". Each field is quoted, the fields are joined by commas, and
        ' the line ends in CRLF.
        Assert.Equal(Sjis("""株式会社テスト"",""1234"",""X"",""100"",""""" & vbCrLf), Convert(1, "book1.xlsx"))
        Assert.True(Form.rbtCom.Checked)
        ' The offered name is the format name plus the extension taken from the definition file's
        ' name.
        Assert.Equal("得意先.csv", Dialogs.Offered(0))
        Dim input As OpenFileDialog = CType(Dialogs.FileDialogs(1), OpenFileDialog)
        Assert.False(input.Multiselect)
        Assert.Equal("入力ファイルを指定してください（複数指定不可）", input.Title)
    End Sub

    <Fact>
    Public Sub TabModeReadsTheXlsAndFlagsANonNumericStart()
        ' Tab mode writes fields unquoted and keeps inner quotes as they are. The empty E9 leaves
        ' two tabs in a row.
        Assert.Equal(Sjis("山田商店" & vbTab & "42" & vbTab & "say ""hi"" there" & vbTab & "0.25" & vbTab & vbTab & "＃設定値数値エラー" & vbCrLf), Convert(2, "book2.xls"))
        Assert.True(Form.rbtTab.Checked)
        Assert.Equal("明細.dat", Dialogs.Offered(0))
    End Sub

    <Fact>
    Public Sub ConvertsAFormatFileNamedWithoutDelimiterAndModifier()
        ' The file name has no delimiter or modifier part. The test expects an unquoted field and
        ' an offered .txt name.
        Ui.WriteDef("plain.ibs", """1"",""会社"",""セル位置"",""A,1""")
        Form.Dispose()
        Form = Ui.Show(New Frm_Main())
        Assert.Equal(Sjis("株式会社テスト" & vbCrLf), Convert(Form.cmbStyleSelect.Items.IndexOf("plain"), "book1.xlsx"))
        Assert.Equal("plain.txt", Dialogs.Offered(0))
    End Sub

    <Fact>
    Public Sub AsksForAFormatAnOutputFileAndAnExistingFolder()
        ' The checks go in the order format, output file, folder, and each failure stops before
        ' any file dialog opens.
        Form.btnReference.PerformClick()
        Assert.Equal("フォーマットを選択してください。", Form.lblErr.Text)
        Form.cmbStyleSelect.BackColor = Color.White
        Ui.Click(Form.pbxRendou)
        Assert.Equal("フォーマットを選択してください。", Form.lblErr.Text)
        Assert.Equal(Color.Magenta, Form.cmbStyleSelect.BackColor)

        Form.cmbStyleSelect.SelectedIndex = 1
        Ui.Click(Form.pbxRendou)
        Assert.Equal("出力先を指定してください。", Form.lblErr.Text)
        Form.txtFileName.Text = Path.Combine(Output, "missing", "out.csv")
        Ui.Click(Form.pbxRendou)
        Assert.Equal("出力先のフォルダが存在しません。", Form.lblErr.Text)
        Assert.Equal(Color.Magenta, Form.txtFileName.BackColor)
        Assert.Empty(Dialogs.FileDialogs)
    End Sub

    <Theory>
    <InlineData("""1"",""会社"",""セル位置""", "（フィールド数：3）")>
    <InlineData("""一"",""会社"",""セル位置"",""A,1""", "（「No」が数値でない）")>
    <InlineData(Nothing, "（空ファイル）")>
    Public Sub RefusesABadDefinitionFile(line As String, reason As String)
        ' This overwrites the valid 得意先 file with the bad line, or with no line for the empty-file
        ' case.
        Ui.WriteDef("得意先_com_csv.ibs", If(line Is Nothing, {}, {line}))
        Form.cmbStyleSelect.SelectedIndex = 1
        Form.txtFileName.Text = Path.Combine(Output, "out.csv")
        Ui.Click(Form.pbxRendou)
        Assert.Equal("フォーマット設定ファイルが不正です。" & reason, Form.lblErr.Text)
        Assert.Empty(Dialogs.FileDialogs)
        ' A refused definition file leaves no output file behind.
        Assert.False(File.Exists(Form.txtFileName.Text))
    End Sub
End Class
