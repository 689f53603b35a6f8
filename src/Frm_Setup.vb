' Lets the user pick, create, edit, import, export and delete format definition files kept in a
' settings folder, each a Shift_JIS CSV of rows holding a number, an item name, a setting kind and
' a setting value. The form works in two states held in Pv_Mode: in Head_Mode only the format list
' and its decide button are usable, and btndecide_Click loads the chosen file (or an empty table
' for a new entry) into Pv_DtFmtData, binds it to dgvMeisai and switches to Body_Mode. Register,
' delete and cancel all end in Input_Cancel, which returns to Head_Mode and rereads the folder
' through Make_cmbStyleSelect. Make_cmbStyleSelect fills the combo items and Pv_DtFmtList in the
' same order, so the single index Pv_SelectedIndex addresses both. Failures that stop the form set
' RetCd to Pc_Error and hide it.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Imports log4net

Public Class Frm_Setup
    ''' <summary>
    ''' The logger is named after the declaring type found by reflection, so every entry from this
    ''' form is grouped under its class name.
    ''' </summary>
    Private log As ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

#Region "コンスタントを設定"
    ''' <summary>
    ''' Pc_OK is the value OpenCheck must return for a file to be treated as free, and Pc_Error is
    ''' the RetCd value left behind whenever the form gives up and hides itself.
    ''' </summary>
    Private Const Pc_OK As Integer = 0              '正常復帰用コンスタント
    Private Const Pc_Cansel As Integer = 9          'キャンセル用コンスタント
    Private Const Pc_Error As Integer = -1          '異常復帰用コンスタント

#End Region

#Region "プロパティを宣言"

    ''' <summary>
    ''' Set from GetBasePath in Frm_Setup_Shown; an empty result stops the form before anything else
    ''' runs.
    ''' </summary>
    Private Pv_FullPath As String                   '当モジュールの稼働フルパス
    ''' <summary>
    ''' Built by plain concatenation of Pv_FullPath and DefPath, and every definition file is listed
    ''' from, and written into, this folder by appending a name to it the same way.
    ''' </summary>
    Private Pv_DefPath As String                    '設定ファイルフォルダの名称

    ''' <summary>
    ''' Holds Head_Mode or Body_Mode; SetControls, btnQuit_Click and the F1 and F12 keys branch on
    ''' it, so it must be set before SetControls is called.
    ''' </summary>
    Private Pv_Mode As String                       '処理状況を記憶する
    ''' <summary>
    ''' True when btndecide_Click opened an existing file; btnRegister_Click then skips the trial
    ''' limit, accepts the opened entry's own name as no duplicate, and moves the old file when the
    ''' path changes.
    ''' </summary>
    Private Pv_UpdMode As Boolean                   '更新/新規登録モードを判断する
    ''' <summary>
    ''' Index into both cmbStyleSelect.Items and Pv_DtFmtList; a value above 0 means an existing
    ''' definition, while 0 and -1 (nothing selected) are handled as a new entry.
    ''' </summary>
    Private Pv_SelectedIndex As Integer             'フォーマット選択対象選択後の番号を記憶
    ''' <summary>
    ''' Full path of the definition file that btndecide_Click read; btnDelete_Click deletes this
    ''' file and btnRegister_Click moves or overwrites it.
    ''' </summary>
    Private Pv_SelectFile As String                 '処理対象のファイル名称を記憶
    ''' <summary>
    ''' One row per listed entry with its name, delimiter name and modifier, in combo order.
    ''' </summary>
    Private Pv_DtFmtList As DataTable               'プルダウン用データ
    ''' <summary>
    ''' Replaced whenever a file is read or a new entry is started, and bound to the grid through
    ''' DataTable0.
    ''' </summary>
    Private Pv_DtFmtData As DataTable               '様式コントロール表示用データ
    Private Pv_GridEventFlg As Boolean              'グリッドコントロールイベント無効化フラグ
    ''' <summary>
    ''' True after a copy and False after a cut, from either the keys or the row menu.
    ''' </summary>
    Private Pv_CopyMode As Boolean                  'コピペ時の切り取り貼り付け判別

    Private _TrialFlg As String
    ''' <summary>
    ''' Starts at 0, the value of Pc_OK, so hiding the form without an error leaves it at Pc_OK
    ''' unless a caller set it before.
    ''' </summary>
    Private _RetCd As Integer

#End Region

#Region "システムメニュー無効化"
    ' Win32APIの読み込み
    <DllImport("user32.dll")> _
    Public Shared Function GetSystemMenu(ByVal hWnd As IntPtr, _
                                  ByVal bRevert As Boolean) As IntPtr
    End Function

    ' Win32APIの読み込み
    <DllImport("user32.dll")> _
    Public Shared Function GetMenuItemCount(ByVal hMenu As IntPtr) As Integer
    End Function

    ' Win32APIの読み込み
    <DllImport("user32.dll")> _
    Public Shared Function DrawMenuBar(ByVal hWnd As IntPtr) As Boolean
    End Function

    ' Win32APIの読み込み
    <DllImport("user32.dll")> _
    Public Shared Function RemoveMenu(ByVal hMenu As IntPtr,
                                      ByVal uPosition As Integer,
                                      ByVal uFlags As Integer) As Boolean
    End Function

#End Region

#Region "プロパティを公開（戻り値用）"

    'TrialFlg：お試し版フラグ
    Public Property TrialFlg() As String
        Get
            Return _TrialFlg
        End Get
        Set(ByVal value As String)
            _TrialFlg = value
        End Set
    End Property

    'RetCd：戻り値プロパティを公開
    Public Property RetCd() As Integer
        Get
            Return _RetCd
        End Get
        Set(ByVal value As Integer)
            _RetCd = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The log line is written before InitializeComponent, so it appears even if building the
        ' controls fails.
        log.Debug("Begin Rendoukun Setup")
        InitializeComponent()
    End Sub

#Region "フォームイベント処理"

    ''' <summary>
    ''' MyBase.OnLoad raises Load first, so Frm_Setup_Load has already run by the time the system
    ''' menu is trimmed, and the window handle exists here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        Dim hSysMenu As IntPtr
        Dim iMenuItemCount As Integer

        ' システムメニューのハンドルを取得する
        hSysMenu = GetSystemMenu(Me.Handle, False)
        ' システムメニューの項目数を取得する
        iMenuItemCount = GetMenuItemCount(hSysMenu)

        ' With one item or none nothing is removed. The last item goes first, so position count -
        ' 2 still names the item that stood before it; in the other order the second call would
        ' point past the end of the shortened menu.
        If iMenuItemCount > 1 Then
            ' 最後（閉じる）と閉じるの前の項目を削除する(MF_BYPOSITION Or MF_REMOVE)
            RemoveMenu(hSysMenu, iMenuItemCount - 1, &H1400)
            RemoveMenu(hSysMenu, iMenuItemCount - 2, &H1400)

            ' メニューを再描画する
            DrawMenuBar(Me.Handle)
        End If
    End Sub

    ''' <summary>
    ''' フォームロード時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Frm_Setup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        log.Debug("Frm_Setup_Load")
        ' The handler only writes a log line when the application exits; it is attached on each
        ' Load of this form.
        AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

        ' Pv_Mode must be Head_Mode before SetControls, which then enables only the list, the
        ' decide button and the close button.
        Pv_Mode = Head_Mode

        'フォームイニシャライザ
        InitForm()

        'コントロールコンディション制御
        SetControls()

        Pv_GridEventFlg = False
    End Sub

    ''' <summary>
    ''' フォーム表示時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Frm_Setup_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        log.Debug("Frm_Setup_Shown")
        ' Because these checks run in Shown, the form is already on screen when an error box
        ' appears; each failure sets RetCd to Pc_Error and hides the form rather than closing it.
        Try
            '実行パスの取得
            Pv_FullPath = GetBasePath()
            If Pv_FullPath = String.Empty Then
                Dim ErrMsg As String = _
                    "基準パスが取得できませんでした。" & vbCrLf & vbCrLf & _
                    "申し訳ありませんが「連動くん」Pro はご利用できません。"
                MessageBox.Show(ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RetCd = Pc_Error
                Me.Hide()
                Exit Sub
            End If

            ' DefPath is appended with no separator added, and the result must be an existing
            ' folder, since Make_cmbStyleSelect lists it right afterwards.
            Pv_DefPath = Pv_FullPath & DefPath
            If Not System.IO.Directory.Exists(Pv_DefPath) Then
                Dim ErrMsg As String = _
                    "設定フォルダが見つかりませんでした。" & vbCrLf & vbCrLf & _
                    "申し訳ありませんが「連動くん」Pro はご利用できません。"
                MessageBox.Show(ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RetCd = Pc_Error
                Me.Hide()
                Exit Sub
            End If

            'フォーマット一覧を読み込み（選択リストを作成）
            Make_cmbStyleSelect()

        Catch ex As Exception
            ' Any exception, including one rethrown by Make_cmbStyleSelect, takes the same exit as
            ' the failed path checks.
            Dim ErrMsg As String =
                "設定画面起動時に、エラーが発生しました。" & vbCrLf & vbCrLf &
                ex.Message
            MessageBox.Show(ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetCd = Pc_Error
            Me.Hide()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' フォーマットプルダウン選択変更時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbStyleSelect_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbStyleSelect.SelectedIndexChanged
        ' Choosing another entry only clears the error colour and message; nothing is loaded until
        ' the decide button is pressed.
        cmbStyleSelect.BackColor = cmbStyleSelect_Color
        lblErrMsg.Text = String.Empty
    End Sub

    ''' <summary>
    ''' システム終了時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Application_ApplicationExit(ByVal sender As Object, ByVal e As System.EventArgs)
        log.Debug("End AtenaKun")
    End Sub

    ''' <summary>
    ''' KeyPreview, turned on in InitForm, lets this handler see the function keys before the
    ''' control that has the focus.
    ''' </summary>
    Private Sub Frm_Setup_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            ' F1 behaves like btnQuit_Click: it hides the form in Head_Mode, and otherwise asks
            ' for confirmation and goes back to the list.
            Case Keys.F1
                If Pv_Mode = Head_Mode Then
                    btnQuit.PerformClick()
                Else
                    If MessageBox.Show("フォーマットの入力を中止しますがよろしいですか？", "確認",
                                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question) =
                                                 Windows.Forms.DialogResult.Yes Then
                        Input_Cancel()
                    End If
                End If

            ' PerformClick raises Click only when the button can be selected, so F5, F6 and F8
            ' follow the enabled states that SetControls gives btnInput, btnOutput and btnDelete.
            Case Keys.F5
                btnInput.PerformClick()

            Case Keys.F6
                btnOutput.PerformClick()

            Case Keys.F8
                btnDelete.PerformClick()

            Case Keys.F12
                ' F12 opens the selected format in selection mode and registers the definition in
                ' edit mode. Handled keeps the same press from reaching the form a second time
                ' through the control that has the focus, already in edit mode.
                e.Handled = True
                If Pv_Mode = Head_Mode Then
                    btndecide.PerformClick()
                Else
                    btnRegister.PerformClick()
                End If
        End Select
    End Sub

#End Region

#Region "コントロールイベント処理"

    ''' <summary>
    ''' 決定ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btndecide_Click(sender As System.Object, e As System.EventArgs) Handles btndecide.Click
        ' Pv_UpdMode starts True and is set False only in the new-entry branch, and Pv_Mode
        ' changes to Body_Mode only after the file, if any, has been read without error.
        Try
            cmbStyleSelect.BackColor = cmbStyleSelect_Color
            lblErrMsg.Text = String.Empty
            txtFileName.Text = String.Empty
            Pv_UpdMode = True
            ' Not binds tighter than And, so this reads as TrialFlg not being "1" and the list
            ' having more than two items, the new-entry row included. The check runs before the
            ' selection is examined, so it also stops an existing definition from being opened.
            If Not TrialFlg = "1" And cmbStyleSelect.Items.Count > 2 Then
                lblErrMsg.Text = "お試し版、無料版では、これ以上登録できません。"
                Exit Sub
            End If

            ' An index above 0 opens an existing row of Pv_DtFmtList; 0 or -1 falls to the Else
            ' branch and starts an empty table.
            Pv_SelectedIndex = cmbStyleSelect.SelectedIndex
            If Pv_SelectedIndex > 0 Then
                ' A selected row with an empty name cannot be opened, and the list is marked in
                ' the error colour instead.
                If Pv_DtFmtList.Rows(Pv_SelectedIndex)("フォーマット名称").ToString.Equals(String.Empty) Then
                    cmbStyleSelect.BackColor = Error_Color
                    lblErrMsg.Text = "フォーマットを選択してください。"
                    Exit Sub
                Else
                    ' Rebuilds the path from the parts that Make_cmbStyleSelect split off the file
                    ' name, adding "_" only when a delimiter name was found. Example: a row with
                    ' name Sales, delimiter CommaFile and modifier abc gives Pv_DefPath & "Sales"
                    ' & CommaFile & "_abc" & DefMdf, while a file with no known delimiter gives
                    ' Pv_DefPath & name & DefMdf.
                    Pv_SelectFile = Pv_DefPath &
                                    Pv_DtFmtList.Rows(Pv_SelectedIndex)("フォーマット名称").ToString &
                                    Pv_DtFmtList.Rows(Pv_SelectedIndex)("区切り文字名").ToString &
                                    If(Pv_DtFmtList.Rows(Pv_SelectedIndex)("区切り文字名").ToString = String.Empty, String.Empty, "_") &
                                    Pv_DtFmtList.Rows(Pv_SelectedIndex)("出力修飾子").ToString &
                                    DefMdf
                End If

                ' Code page 932 is Shift_JIS, the encoding btnRegister_Click writes with; fields
                ' are comma separated, may be quoted, and keep their surrounding spaces.
                Using Fl As FileIO.TextFieldParser =
                    New FileIO.TextFieldParser(Pv_SelectFile, System.Text.Encoding.GetEncoding(932))
                Fl.TextFieldType = FileIO.FieldType.Delimited
                Fl.Delimiters = New String() {","}
                Fl.HasFieldsEnclosedInQuotes = True
                Fl.TrimWhiteSpace = False
                Pv_DtFmtData = New DataSet1.DtFmtDataDataTable

                Dim Fld() As String
                Dim nDt As DataSet1.DtFmtDataRow
                Dim Kaz As Double
                While Not Fl.EndOfData
                    Fld = Fl.ReadFields
                    ' Every record needs exactly four fields and a first field that parses as a
                    ' number. The first failing record ends the read, leaves Pv_Mode in Head_Mode
                    ' and leaves the grid bound to its previous table, even though Pv_DtFmtData
                    ' already holds the rows read so far.
                    If Not Fld.Length = 4 Then
                        cmbStyleSelect.BackColor = Error_Color
                        lblErrMsg.Text = "フォーマット設定ファイルが不正です。（フィールド数：" & Fld.Length & "）"
                        Fl.Close()
                        Exit Sub
                    End If
                    If Not Double.TryParse(Fld(0), Kaz) Then
                        cmbStyleSelect.BackColor = Error_Color
                        lblErrMsg.Text = "フォーマット設定ファイルが不正です。（「No」が数値でない）"
                        Fl.Close()
                        Exit Sub
                    End If
                    ' Fields go into the columns in file order: number, item name, setting kind,
                    ' setting value.
                    nDt = Pv_DtFmtData.NewRow
                    nDt.Item("番号") = Fld(0)
                    nDt.Item("項目名") = Fld(1)
                    nDt.Item("設定内容") = Fld(2)
                    nDt.Item("設定値") = Fld(3)
                    Pv_DtFmtData.Rows.Add(nDt)
                End While
                Fl.Close()
                End Using
                ' A file with no records is rejected too, so an existing definition never opens as
                ' an empty grid.
                If Pv_DtFmtData.Rows.Count = 0 Then
                    lblErrMsg.Text = "フォーマット設定ファイルが不正です。（空ファイル）"
                    Exit Sub
                End If
                txtFileName.Text = Pv_DtFmtList.Rows(Pv_SelectedIndex)("フォーマット名称").ToString
                ' The radio buttons follow the delimiter name: CommaFile checks the comma button,
                ' and any other name, an empty one included, checks the tab button.
                If Pv_DtFmtList.Rows(Pv_SelectedIndex)("区切り文字名").ToString = CommaFile Then
                    rbtCom.Checked = True
                Else
                    rbtTab.Checked = True
                End If
                txtIdentifier.Text = Pv_DtFmtList.Rows(Pv_SelectedIndex)("出力修飾子").ToString
            Else
                Pv_UpdMode = False
                Pv_DtFmtData = New DataSet1.DtFmtDataDataTable
            End If

            ' Pv_Mode and Pv_SelectedIndex are both set before SetControls, which uses the index
            ' to enable import for a new entry, or export and delete for an existing one.
            Pv_Mode = Body_Mode
            SetControls()

            ' The paste and insert handlers add rows through DataTable0, so pointing it and the
            ' grid at Pv_DtFmtData keeps them working on the same rows.
            DataTable0 = Pv_DtFmtData
            dgvMeisai.DataSource = DataTable0
            dgvMeisai.ScrollBars = ScrollBars.Both
            dgvMeisai.ClearSelection()

            ' An opened definition puts the focus on the delimiter group; a new entry starts in
            ' the name box.
            If Pv_UpdMode Then
                Me.ActiveControl = GroupBox2
            Else
                Me.ActiveControl = txtFileName
            End If

        Catch ex As Exception
            ' Err.Number is the Visual Basic error number for the caught exception; any failure
            ' here hides the form with Pc_Error.
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            log.Debug("Abend Rendoukun on btndecide_Click")
            RetCd = Pc_Error
            Me.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' メニューボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnQuit_Click(sender As System.Object, e As System.EventArgs) Handles btnQuit.Click
        ' In Head_Mode the button closes the screen by hiding it and leaves RetCd unchanged; in
        ' Body_Mode it asks before discarding the edits and returning to the list.
        If Pv_Mode = Head_Mode Then
            Me.Hide()
        Else
            If MessageBox.Show("フォーマットの入力を中止しますがよろしいですか？", "確認",
                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            txtFileName.BackColor = cmbStyleSelect_Color
            lblErrMsg.Text = String.Empty
            Input_Cancel()
        End If

    End Sub

    ''' <summary>
    ''' 取込ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnInput_Click(sender As System.Object, e As System.EventArgs) Handles btnInput.Click
        ' Reads a file chosen by the user into a fresh Pv_DtFmtData under the same record rules as
        ' btndecide_Click; the button is enabled only for a new entry, so an opened definition is
        ' never replaced this way.
        txtFileName.BackColor = cmbStyleSelect_Color
        lblErrMsg.Text = String.Empty

        Dim OpenFl As String
        Try
            Dim fileDialog As OpenFileDialog = New OpenFileDialog()
            fileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            fileDialog.Filter = "入力ファイル(*.txt;*.csv)|*.txt;*.csv|すべてのファイル(*.*)|*.*"
            fileDialog.FilterIndex = 1
            fileDialog.Title = "入力ファイルを指定してください"
            fileDialog.RestoreDirectory = True
            fileDialog.CheckFileExists = True
            fileDialog.CheckPathExists = True
            ' Cancelling the dialog leaves through Exit Try with nothing changed.
            If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                OpenFl = fileDialog.FileName
            Else
                Exit Try
            End If

            ' Exit Try inside the Using block still disposes the parser, and when a record is
            ' rejected the grid stays bound to its previous table.
            Using Fl As FileIO.TextFieldParser =
                New FileIO.TextFieldParser(OpenFl, System.Text.Encoding.GetEncoding(932))
            Fl.TextFieldType = FileIO.FieldType.Delimited
            Fl.Delimiters = New String() {","}
            Fl.HasFieldsEnclosedInQuotes = True
            Fl.TrimWhiteSpace = False
            Pv_DtFmtData = New DataSet1.DtFmtDataDataTable

            Dim Fld() As String
            Dim nDt As DataSet1.DtFmtDataRow
            Dim Kaz As Double
            While Not Fl.EndOfData
                Fld = Fl.ReadFields
                If Not Fld.Length = 4 Then
                    cmbStyleSelect.BackColor = Error_Color
                    lblErrMsg.Text = "フォーマット設定ファイルが不正です。（フィールド数：" & Fld.Length & "）"
                    Fl.Close()
                    Exit Try
                End If
                If Not Double.TryParse(Fld(0), Kaz) Then
                    cmbStyleSelect.BackColor = Error_Color
                    lblErrMsg.Text = "フォーマット設定ファイルが不正です。（「No」が数値でない）"
                    Fl.Close()
                    Exit Try
                End If
                nDt = Pv_DtFmtData.NewRow
                nDt("番号") = Fld(0)
                nDt("項目名") = Fld(1)
                nDt("設定内容") = Fld(2)
                nDt("設定値") = Fld(3)
                Pv_DtFmtData.Rows.Add(nDt)
            End While
            Fl.Close()
            End Using
            If Pv_DtFmtData.Rows.Count = 0 Then
                lblErrMsg.Text = "フォーマット設定ファイルが不正です。（空ファイル）"
                Exit Try
            End If
            ' Only a file with at least one valid record is bound. Focus goes to column 1 of the
            ' first row, since column 0 holds the row number.
            Pv_Mode = Body_Mode
            SetControls()

            DataTable0 = Pv_DtFmtData
            dgvMeisai.DataSource = DataTable0
            dgvMeisai.ScrollBars = ScrollBars.Both
            dgvMeisai.ClearSelection()
            Me.ActiveControl = dgvMeisai
            dgvMeisai.Focus()
            dgvMeisai.CurrentCell = dgvMeisai.Item(1, 0)

            lblErrMsg.Text = "取込処理が完了しました。"

        Catch ex As Exception
            log.Error(ex.Message)
            log.Debug("Abend btnInOut_Click")

            ' Err.Number 55 and 57 are treated as the file being held by another process and leave
            ' the form open; any other error hides it with Pc_Error.
            If Err.Number = 55 Or Err.Number = 57 Then
                '別のプロセスで使われている
                Dim ErrMsg As String =
                    "入力ファイルが、別プロセスで使用中です。" + vbNewLine + vbNewLine +
                    "終了してから再度実行してください。"
                MessageBox.Show(ErrMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'それ以外はプログラムエラーとして処理する
                MessageBox.Show(
                    "エラー番号 : " & Err.Number & vbCrLf &
                    ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                RetCd = Pc_Error
                Me.Hide()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 出力ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOutput_Click(sender As System.Object, e As System.EventArgs) Handles btnOutput.Click
        ' Writes the current grid to a CSV chosen by the user, in the same quoted layout that
        ' btnRegister_Click saves, without touching the settings folder.
        txtFileName.BackColor = cmbStyleSelect_Color
        lblErrMsg.Text = String.Empty

        Try
            'ファイル名に使用できない文字をチェック
            txtFileName.Text = Trim(txtFileName.Text)
            ' The name box is trimmed and a blank name is replaced by a fixed default before the
            ' invalid-character check; the suggested file name is that name followed by CommaMdf.
            If Trim(txtFileName.Text) = String.Empty Then txtFileName.Text = "設定ファイル"
            Dim Chk As Char() = System.IO.Path.GetInvalidFileNameChars
            ' Any character from GetInvalidFileNameChars, for example "/" in A/B, stops the export
            ' with the name box marked.
            If txtFileName.Text.IndexOfAny(Chk) >= 0 Then
                txtFileName.BackColor = Error_Color
                lblErrMsg.Text = "フォーマット名称に使用できない文字が使われています。"
                Exit Sub
            End If

            '保存ファイル名をセット
            Dim OutFl As String
            OutFl = Trim(txtFileName.Text) & CommaMdf
            Dim fileDialog As SaveFileDialog = New SaveFileDialog()

            'ダイアログの初期設定
            fileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            fileDialog.FileName = OutFl
            fileDialog.Filter = "出力ファイル(*.csv;*.txt)|*.csv;*.txt|すべてのファイル(*.*)|*.*"
            fileDialog.FilterIndex = 1
            fileDialog.Title = "出力ファイルを指定してください"
            fileDialog.RestoreDirectory = True
            fileDialog.OverwritePrompt = True                 '既存ファイルを上書きするか
            fileDialog.CheckPathExists = True                 '存在しないパスが指定された時、警告メッセージを表示する

            If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                OutFl = fileDialog.FileName
            Else
                Exit Sub
            End If

            'ファイル化処理
            Dim OutBff As String = ""
            Dim nln As String
            Dim i, j As Integer
            ' Rows.Count - 2 stops before the new-row placeholder at the end of the grid. Each row
            ' becomes one line made of an opening quote, the cells joined by "," with inner quotes
            ' doubled, a closing quote and CRLF. Example: cells 1, x, y, A"1 give
            ' "1","x","y","A""1".
            For i = 0 To dgvMeisai.Rows.Count - 2
                nln = """"
                For j = 0 To dgvMeisai.Columns.Count - 1
                    OutBff = OutBff & nln & dgvMeisai.Rows(i).Cells(j).Value.ToString.Replace("""", """""")
                    ' The separator switches once, after the first cell, so every later cell is
                    ' preceded by ",".
                    If nln = """" Then
                        nln = ""","""
                    End If
                Next
                OutBff = OutBff & """"
                OutBff = OutBff & vbCrLf
            Next

            'ファイルをオープンし、内容を挿入する
            If Not OpenCheck(OutFl) = Pc_OK Then
                MessageBox.Show("「" & OutFl & "」" &
                                vbCrLf &
                                "は使用中ため、処理を中断しました。" &
                                vbCrLf & vbCrLf &
                                "　ファイルを閉じてから再度処理を行ってください。")
                Exit Sub
            End If

            'Shift-JISで書き込む
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            'ファイルが既に存在している時は、上書きされる
            File.WriteAllText(OutFl, OutBff, enc)

            lblErrMsg.Text = "出力処理が完了しました。"

        Catch ex As Exception
            log.Error(ex.Message)
            log.Debug("Abend btnInOut_Click")

            If Err.Number = 55 Or Err.Number = 57 Then
                '別のプロセスで使われている
                Dim ErrMsg As String =
                    "出力ファイルが、別プロセスで使用中です。" + vbNewLine + vbNewLine +
                    "終了してから再度実行してください。"
                MessageBox.Show(ErrMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'それ以外はプログラムエラーとして処理する
                MessageBox.Show(
                    "エラー番号 : " & Err.Number & vbCrLf &
                    ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                RetCd = Pc_Error
                Me.Hide()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' [キャンセル]ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' SetControls keeps this button hidden in both modes; the same confirmation and
        ' Input_Cancel are also reached through btnQuit_Click and F1.
        If MessageBox.Show("フォーマットの入力を中止しますがよろしいですか？", "確認",
                             MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Input_Cancel()
    End Sub

    ''' <summary>
    ''' 削除ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' Deletes the file that btndecide_Click opened. The button is enabled only while an
        ' existing definition is open, so at that point Pv_SelectFile names a listed file.
        Try
            '確認メッセージボックスの表示
            Dim MsgTxt As String =
                "選択したフォーマット設定を削除します。"
            Dim Ret As DialogResult =
                MessageBox.Show(MsgTxt, "確認",
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If Ret = Windows.Forms.DialogResult.Cancel Then Exit Sub

            If Not OpenCheck(Pv_SelectFile) = Pc_OK Then
                MessageBox.Show("「" & Pv_SelectFile & "」" &
                                vbCrLf &
                                "は使用中ため、処理を中断しました。" &
                                vbCrLf & vbCrLf &
                                "　ファイルを閉じてから再度処理を行ってください。")
                Exit Sub
            Else
                ' Input_Cancel runs before the message is set because InitForm inside it clears
                ' lblErrMsg; it also rereads the folder, so the deleted entry drops out of the
                ' list.
                File.Delete(Pv_SelectFile)
                Input_Cancel()
                lblErrMsg.Text = "フォーマットを削除しました。"
            End If

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            log.Debug("Abend Rendoukun on btnDelete_Click")
            RetCd = Pc_Error
            Me.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' 登録ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRegister_Click(sender As System.Object, e As System.EventArgs) Handles btnRegister.Click
        ' Every check below marks the field, shows a message and returns without writing, so
        ' nothing on disk changes until the header and all grid rows pass, apart from a length
        ' warning that the user chooses to ignore.
        Try
            If Not Pv_UpdMode Then
                ' For a new entry the limit is stricter than in btndecide_Click: when TrialFlg is
                ' not "1", more than one item blocks registration. Example: with one saved
                ' definition the combo holds 2 items, so a second new entry is refused.
                If Not TrialFlg = "1" And cmbStyleSelect.Items.Count > 1 Then
                    lblErrMsg.Text = "お試し版、無料版では、これ以上登録できません。"
                    Exit Sub
                End If
            End If

            'エラーカラークリア
            txtFileName.BackColor = txtFileName_Color
            txtIdentifier.BackColor = txtFileName_Color
            lblErrMsg.Text = String.Empty

            'フォーマット名称未入力チェック
            txtFileName.Text = Trim(txtFileName.Text)
            If txtFileName.Text = String.Empty Then
                txtFileName.BackColor = Error_Color
                lblErrMsg.Text = "フォーマット名称を入力してください。"
                Exit Sub                 'メッセージを表示してリターン
            End If

            'ファイル名に使用できない文字をチェック
            Dim Chk As Char() = System.IO.Path.GetInvalidFileNameChars
            If txtFileName.Text.IndexOfAny(Chk) >= 0 Then
                txtFileName.BackColor = Error_Color
                lblErrMsg.Text = "フォーマット名称に使用できない文字が使われています。"
                Exit Sub                 'メッセージを表示してリターン
            End If

            'テーブルを検索し重複チェック
            Dim SrtKey As DataRow() =
                Pv_DtFmtList.Select("フォーマット名称 = '" & txtFileName.Text.Replace("'", "''") & "'")
            If SrtKey.Length > 0 Then
                ' When editing, a single hit is accepted only if it is the very row that was
                ' opened, compared by reference; keeping the opened entry's name is therefore
                ' allowed, while taking another entry's name is refused.
                If Pv_UpdMode Then
                    '編集保存の場合は開いたフォーマット自身の1件ヒットで正常
                    If SrtKey.Length > 1 OrElse Not SrtKey(0) Is Pv_DtFmtList.Rows(Pv_SelectedIndex) Then
                        txtFileName.BackColor = Error_Color
                        lblErrMsg.Text = "同じフォーマット名称のデータが既に存在します。"
                        Exit Sub                 'メッセージを表示してリターン
                    End If
                Else
                    '新規登録の場合は重複データはエラー
                    txtFileName.BackColor = Error_Color
                    lblErrMsg.Text = "同じフォーマット名称のデータが既に存在します。"
                    Exit Sub                 'メッセージを表示してリターン
                End If

            End If

            '修飾子未入力チェック
            If txtIdentifier.Text = String.Empty Then
                If rbtCom.Checked Then
                    txtIdentifier.Text = WelratorFunc.Right(CommaMdf, 3)
                Else
                    txtIdentifier.Text = WelratorFunc.Right(TabMdf, 3)
                End If
            End If

            '修飾子入力文字チェック
            If Not Regex.IsMatch(txtIdentifier.Text, "^[a-zA-Z]+$") Then
                txtIdentifier.BackColor = Error_Color
                lblErrMsg.Text = "修飾子に使用できない文字が使われています。"
                Exit Sub
            End If

            '修飾子は3文字
            If Not txtIdentifier.Text.Length = 3 Then
                txtIdentifier.BackColor = Error_Color
                lblErrMsg.Text = "修飾子は英字3桁で入力してください。"
                Exit Sub
            End If

            '項目がない場合は終了
            If dgvMeisai.RowCount < 2 Then
                lblErrMsg.Text = "登録するデータを入力してください。"
                Exit Sub                '明細データがない（１行しかない）場合は考えない
            End If

            'データのバリデーション
            Dim LengMax As Integer
            Dim Kaz As Double
            Dim RowNum As Integer
            Dim i, j As Integer
            Dim MsgTxt, ColName As String
            Dim AnsBtn As DialogResult
            Dim FldMeisai() As String
            ' Each data row is checked column by column starting at 1, so column 0, the row
            ' number, is not validated. LengMax is the Shift_JIS byte limit of the current column:
            ' 100 for the item name, 12 for the setting kind and 200 for the value.
            For i = 0 To dgvMeisai.RowCount - 2
                LengMax = 0
                For j = 1 To dgvMeisai.Columns.Count - 1
                    Select Case j
                        Case 1
                            LengMax = 100
                            If dgvMeisai.Rows(i).Cells(j).Value.ToString = String.Empty Then
                                lblErrMsg.Text = "項目名を入力してください。 - " & i + 1 & "行目"
                                Exit Sub
                            End If
                        Case 2
                            LengMax = 12
                            ' The setting kind decides how the value in the next column is
                            ' checked; any kind other than Def_Cell, Def_Cons and Def_Numb, an
                            ' empty one included, is refused.
                            Select Case dgvMeisai.Rows(i).Cells(j).Value.ToString
                                Case Def_Cell
                                    ' A cell reference is split on the comma into exactly two
                                    ' parts: upper-case letters, then a whole number from 1 to
                                    ' 1048576. Example: B,12 passes; b,12 fails the letters; B,0
                                    ' fails the range; and B alone fails the part count.
                                    FldMeisai =
                                    dgvMeisai.Rows(i).Cells(j + 1).Value.ToString.Split(","c)
                                    If Not FldMeisai.Length = 2 Then
                                        lblErrMsg.Text = "設定値は「 A , 1 」の形式で入力してください。 - " & i + 1 & "行目"
                                        Exit Sub
                                    End If
                                    If Not Regex.IsMatch(FldMeisai(0), "^[A-Z]+$") Then
                                        lblErrMsg.Text = "設定値（カラム値）が不正です。 - " & i + 1 & "行目"
                                        Exit Sub
                                    End If
                                    If Not Integer.TryParse(FldMeisai(1), RowNum) Then
                                        lblErrMsg.Text = "設定値（行番号）が不正です。 - " & i + 1 & "行目"
                                        Exit Sub
                                    End If
                                    If RowNum < 1 Or RowNum > 1048576 Then
                                        lblErrMsg.Text = "設定値（行番号）が不正です。 - " & i + 1 & "行目"
                                        Exit Sub
                                    End If
                                Case Def_Cons
                                    ' A constant is checked only for tab characters, and only when
                                    ' the tab delimiter is chosen.
                                    If rbtTab.Checked Then
                                        If dgvMeisai.Rows(i).Cells(j + 1).Value.ToString.Contains(vbTab) Then
                                            lblErrMsg.Text = "タブ区切りの場合、設定値にタブ文字は指定できません。 - " & i + 1 & "行目"
                                            Exit Sub
                                        End If
                                    End If
                                ' A numeric setting must parse as a Double; for example 12.5 and
                                ' -3 pass, while 12a fails.
                                Case Def_Numb
                                    If Not Double.TryParse(dgvMeisai.Rows(i).Cells(j + 1).Value.ToString, Kaz) Then
                                        lblErrMsg.Text = "設定値が不正（数値以外）です。 - " & i + 1 & "行目"
                                        Exit Sub
                                    End If
                                Case Else
                                    lblErrMsg.Text = "設定内容を選択してください。 - " & i + 1 & "行目"
                                    Exit Sub
                            End Select
                        Case 3
                            LengMax = 200
                    End Select
                    'データ長のバリデーション
                    If System.Text.Encoding.GetEncoding("shift-jis").GetByteCount(dgvMeisai.Rows(i).Cells(j).Value.ToString) > LengMax Then
                        '「データ長エラーではある」
                        ColName = dgvMeisai.Columns(j).HeaderCell.Value.ToString
                        ' Reached when a cell's Shift_JIS byte count is above LengMax. A
                        ' full-width character counts two bytes, so 60 of them make 120 bytes and
                        ' exceed the item-name limit of 100.
                        MsgTxt =
                            "入力データに既定の項目長を超える項目がありました。" &
                            "（" & i + 1 & "行目　" & ColName & "）　続行しますか？" &
                            vbNewLine &
                            vbNewLine &
                            "　　　　　　　　　　　　"
                        MsgTxt = MsgTxt & "続行する［はい］、中断する［いいえ］"
                        AnsBtn = MessageBox.Show(MsgTxt, "確認",
                                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        ' A length overrun is only a warning: Yes goes on checking the remaining
                        ' cells, and No returns without saving.
                        If AnsBtn = DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                Next
            Next

            ' Same quoted CSV layout as btnOutput_Click, built again from the grid once every row
            ' has been validated.
            Dim OutBff As String = ""
            Dim nln As String
            For i = 0 To dgvMeisai.Rows.Count - 2
                nln = """"
                For j = 0 To dgvMeisai.Columns.Count - 1
                    OutBff = OutBff & nln & dgvMeisai.Rows(i).Cells(j).Value.ToString.Replace("""", """""")
                    nln = ""","""
                Next
                OutBff = OutBff & """"
                OutBff = OutBff & vbCrLf
            Next

            Dim NewFile As String
            ' Only an existing file is checked for being in use, because a new entry has no file
            ' yet.
            If Pv_UpdMode Then
                If Not OpenCheck(Pv_SelectFile) = Pc_OK Then
                    MessageBox.Show("「" & Pv_SelectFile & "」" &
                                    vbCrLf &
                                    "は使用中ため、処理を中断しました。" &
                                    vbCrLf & vbCrLf &
                                    "　ファイルを閉じてから再度処理を行ってください。")
                    Exit Sub
                End If
            End If
            'セットファイル名を作成
            If rbtCom.Checked Then
                ' The new path always carries a delimiter name, "_" and the modifier, for example
                ' Pv_DefPath & "Sales" & CommaFile & "_abc" & DefMdf, which Make_cmbStyleSelect
                ' later splits back into the same three parts.
                NewFile = Pv_DefPath & txtFileName.Text & CommaFile & "_" & txtIdentifier.Text & DefMdf
            Else
                NewFile = Pv_DefPath & txtFileName.Text & TabFile & "_" & txtIdentifier.Text & DefMdf
            End If

            'ファイルをオープンし、内容を挿入する
            'Shift-JISで書き込む
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            'ファイルが既に存在している時は、上書きされる
            ' In update mode the old file is moved to the new path first, so a renamed definition or a
            ' changed delimiter or modifier leaves no second file behind, and a name that cannot be
            ' made leaves the old file, and Pv_SelectFile, as they were.
            If Pv_UpdMode AndAlso Not NewFile = Pv_SelectFile Then File.Move(Pv_SelectFile, NewFile)
            ' Pv_SelectFile follows the new path before the write, so the write either overwrites
            ' the moved file or creates a new one.
            Pv_SelectFile = NewFile
            File.WriteAllText(Pv_SelectFile, OutBff, enc)

            ' As in btnDelete_Click, the message is set after Input_Cancel so that InitForm does
            ' not clear it; the reread list then shows the saved or renamed entry.
            Input_Cancel()

            lblErrMsg.Text = "フォーマットの登録が完了しました。"

        Catch ex As IOException
            ' An IOException, such as File.Move finding its target already present, is reported
            ' without hiding the form, so the edits in the grid are kept; any other exception
            ' hides the form with Pc_Error.
            If Err.Number = 55 Or Err.Number = 57 Then
                '別のプロセスで使われている
                Dim ErrMsg As String =
                    "様式設定ファイルが、別プロセスで使用中です。" + vbNewLine + vbNewLine +
                    "終了してから再度実行してください。"
                MessageBox.Show(ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim ErrMsg As String =
                    "様式設定ファイル確認時にエラーが発生しました。" + vbCrLf +
                    "Err.Number:" & Err.Number & vbCrLf + vbCrLf +
                    "終了してから再度実行してください。"
                MessageBox.Show(ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            log.Debug("Abend AtenaKun on btnPrint_Click")
            RetCd = Pc_Error
            Me.Hide()
        End Try
    End Sub

#End Region

#Region "グリッド－イベント"
    ''' <summary>
    ''' エンターイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMeisai.CellEnter
        ' In cell selection, entering a read-only cell sends a Tab so the cursor moves on to the
        ' next cell; while the current row is selected as a whole, nothing is skipped.
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim dc As DataGridViewCell = dgv(e.ColumnIndex, e.RowIndex)

            If Not dgv.CurrentRow.Selected Then
                If Not dc Is Nothing AndAlso dc.ReadOnly Then
                    'TABをシミュレート
                    SendKeys.Send("{Tab}")
                End If
            End If

            ' Both branches switch the IME off, so every column takes direct input.
            Select Case e.ColumnIndex
                Case 1               'IMEを制御する
                    dgvMeisai.ImeMode = ImeMode.Off
                Case Else            'IMEを制御する
                    dgvMeisai.ImeMode = ImeMode.Off
            End Select

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridView_CellEnter")
        End Try
    End Sub

    ''' <summary>
    ''' コンテクストメニュー表示用イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_CellContextMenuStripNeeded(ByVal sender As Object, ByVal e As DataGridViewCellContextMenuStripNeededEventArgs) Handles dgvMeisai.CellContextMenuStripNeeded
        ' The menu is offered only on a row header (column index -1), and only for a row that is
        ' among the selected rows and is not the new-row placeholder.
        Try
            '行ヘッダー以外の場合は何もしない
            If 0 <= e.ColumnIndex Then Exit Sub

            '選択された行から該当するものを取得
            Dim dr As DataGridViewRow
            For Each dr In dgvMeisai.SelectedRows
                If dr.Index = e.RowIndex Then
                    If Not dr.IsNewRow Then
                        e.ContextMenuStrip = Me.ContextMenuStrip1
                    End If
                End If
            Next

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridView_CellContextMenuStripNeeded")
        End Try
    End Sub

    ''' <summary>
    ''' キー制御イベント生成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvMeisai.KeyDown
        ' Ctrl+Home jumps to column 1 of the first row, past the row-number column. The other keys
        ' depend on the selection: with no whole row selected they act on cells, and otherwise
        ' they are forwarded to the row menu items.
        Try
            '項目行の選択状況を確認し、
            If e.KeyCode = Keys.Home AndAlso e.Control Then
                '先頭まで移動する
                dgvMeisai.CurrentCell = dgvMeisai(1, 0)
                e.Handled = True
            End If
            If dgvMeisai.SelectedRows.Count = 0 Then
                'セルが選択されている時
                If e.KeyCode = Keys.C AndAlso e.Control Then
                    'クリップに貼り付ける
                    Clipboard.SetDataObject(dgvMeisai.GetClipboardContent)
                    ' The grid content goes to the clipboard first and is then replaced by its own
                    ' plain-text form, leaving only tab-separated text. Copy and cut differ only
                    ' in Pv_CopyMode, and neither empties any cell.
                    Clipboard.SetDataObject(Clipboard.GetData(DataFormats.Text))
                    Pv_CopyMode = True
                    e.Handled = True
                End If
                If e.KeyCode = Keys.X AndAlso e.Control Then
                    '切り取る
                    Clipboard.SetDataObject(dgvMeisai.GetClipboardContent)
                    Clipboard.SetDataObject(Clipboard.GetData(DataFormats.Text))
                    Pv_CopyMode = False
                    e.Handled = True
                End If
                If e.KeyCode = Keys.V AndAlso e.Control Then
                    ' Pastes tab-separated text starting at the current cell's row and at the
                    ' leftmost selected column.
                    If dgvMeisai.CurrentCell Is Nothing Then Exit Try
                    '貼り付け
                    '選択されているセルの取得
                    Dim resRowIdx As Integer = dgvMeisai.CurrentCell.RowIndex     '選択されているセルの行番号
                    Dim inputTxt As String
                    inputTxt = Clipboard.GetText()
                    'クリップボードの文字列にタブや改行があるか調べる
                    If String.IsNullOrEmpty(inputTxt) Then
                        Exit Try
                    End If
                    'CRLF,CR,LFをLFに統一
                    inputTxt = inputTxt.Replace(vbCrLf, vbLf)
                    inputTxt = inputTxt.Replace(vbCr, vbLf)
                    '末尾の改行を削除
                    Dim rows() As String = inputTxt.TrimEnd(vbLf.ToCharArray()).Split(vbLf.ToCharArray())
                    '列の最大文字数を取得
                    Dim outColWdh As Integer = 3                              '項目名以降の最小カラム数
                    ' outColWdh ends as the lowest column index among the selected cells, or stays
                    ' 3 if no selected cell lies left of column 3.
                    Dim spCnt As Integer
                    Dim cl As DataGridViewCell
                    For Each cl In dgvMeisai.SelectedCells
                        '現在のカラムまでのタブ数を調べる
                        spCnt = cl.ColumnIndex
                        If outColWdh > spCnt Then outColWdh = spCnt
                    Next
                    '列（データの貼り付け）
                    Dim rowData, clmData() As String
                    Dim rowSlct, resClmIdx, iiMax, iiClm As Integer
                    For Each rowData In rows
                        ' No rows are created here: clipboard lines past the last data row are
                        ' dropped, and so are fields past the last column. Example: cells in
                        ' columns 2 and 3 selected, current row 0, and clipboard a TAB b / c TAB d
                        ' give row 0 a and b, and row 1 c and d, in columns 2 and 3.
                        If resRowIdx > dgvMeisai.Rows.Count - 2 Then Exit For               '行が行数を超えたら抜ける
                        'タブで分割
                        clmData = rowData.Split(New Char() {ChrW(9)})
                        rowSlct = 0                                     '必ず貼りつけ元の先頭から開始！
                        resClmIdx = outColWdh                           '貼りつけ列の先頭から開始！
                        iiMax = resClmIdx + clmData.Length - 1
                        For iiClm = resClmIdx To iiMax                'クリップボードの文字列をペースト
                            '列が列数を超えたら抜ける
                            If iiClm > dgvMeisai.ColumnCount - 1 Then Exit For
                            dgvMeisai.Rows(resRowIdx).Cells(iiClm).Value =
                                clmData(rowSlct)
                            rowSlct = rowSlct + 1           'クリップボードの選択行
                        Next
                        resRowIdx = resRowIdx + 1           '参照スタート行
                    Next
                    e.Handled = True
                End If
                ' Ctrl+D and Delete both write an empty string into every selected cell.
                If e.KeyCode = Keys.D AndAlso e.Control Then
                    'クリア処理
                    Dim cl As DataGridViewCell
                    Dim rw As DataGridViewRow
                    For Each cl In dgvMeisai.SelectedCells
                        rw = dgvMeisai.Rows(cl.RowIndex)
                        rw.Cells(cl.ColumnIndex).Value = String.Empty
                    Next
                    e.Handled = True
                End If
                'Deleteキーで選択されているセルをすべて値を空にする
                If (e.KeyCode = Keys.Delete) Then
                    Dim cl As DataGridViewCell
                    Dim rw As DataGridViewRow
                    For Each cl In dgvMeisai.SelectedCells
                        rw = dgvMeisai.Rows(cl.RowIndex)
                        rw.Cells(cl.ColumnIndex).Value = String.Empty
                    Next
                    e.Handled = True
                End If
            Else
                '行操作（コンテクストメニューと同じ）
                If e.KeyCode = Keys.C AndAlso e.Control Then
                    tsmCopy.PerformClick()
                    e.Handled = True
                End If
                If e.KeyCode = Keys.X AndAlso e.Control Then
                    tsmCut.PerformClick()
                    e.Handled = True
                End If
                If e.KeyCode = Keys.V AndAlso e.Control Then
                    tsmPaste.PerformClick()
                    e.Handled = True
                End If
                If e.KeyCode = Keys.Add AndAlso e.Control Then
                    tsmInsertRows.PerformClick()
                    e.Handled = True
                End If
                If e.KeyCode = Keys.D AndAlso e.Control Then
                    tsmDeleteRows.PerformClick()
                    e.Handled = True
                End If
            End If

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridView_KeyDown")
        End Try
    End Sub

    ''' <summary>
    ''' コピー
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataGridViewRow_Copy(sender As System.Object, e As System.EventArgs) Handles tsmCut.Click, tsmCopy.Click
        ' Serves both menu items, and the late-bound sender.name tells cut from copy; the rows go
        ' to the clipboard as plain text and the grid itself is left unchanged.
        Try
            'クリップに貼り付ける
            Clipboard.SetDataObject(dgvMeisai.GetClipboardContent)
            Clipboard.SetDataObject(Clipboard.GetData(DataFormats.Text))
            If sender.name = "tsmCut" Then
                Pv_CopyMode = False
            Else
                Pv_CopyMode = True
            End If

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridViewRow_Copy")
        End Try
    End Sub

    ''' <summary>
    ''' 貼り付け
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataGridViewRow_Paste(sender As System.Object, e As System.EventArgs) Handles tsmPaste.Click
        Try
            ' Pastes whole rows from the current row downwards, and does nothing when there is no
            ' current cell.
            If dgvMeisai.CurrentCell Is Nothing Then Return
            '選択されているセルの取得
            Dim resRowIdx As Integer =
            dgvMeisai.CurrentCell.RowIndex     '選択されているセルの行番号
            ' pstRows is the index of the last data row when the paste starts and is not updated
            ' afterwards; a line that lands past it first adds a row to DataTable0, which appears
            ' in the grid above the new-row placeholder.
            Dim pstRows As Integer =
            dgvMeisai.Rows.Count - 2           '登録データ行の数

            Dim inputTxt As String
            'クリップボードから文字列を取り出す
            inputTxt = Clipboard.GetText()
            'クリップボードの文字列にタブや改行があるか調べる
            If String.IsNullOrEmpty(inputTxt) Then
                Exit Try
            End If
            'CRLF,CR,LFをLFに統一
            inputTxt = inputTxt.Replace(vbCrLf, vbLf)
            inputTxt = inputTxt.Replace(vbCr, vbLf)
            '末尾の改行を削除
            Dim rows() As String =
            inputTxt.TrimEnd(vbLf.ToCharArray()).Split(vbLf.ToCharArray())


            Dim rowData, clmData() As String
            Dim rowSlct, iiClm As Integer

            For Each rowData In rows
                If resRowIdx > pstRows Then
                    '行が行数を超えた場合の処理
                    DataTable0.Rows.Add(DataTable0.NewRow)
                    Dim inRow As Integer
                    ' Counting down removes any data rows after resRowIdx without shifting the
                    ' indexes still to be visited; when one row is added per overflowing line, the
                    ' loop starts at resRowIdx and removes nothing.
                    For inRow = dgvMeisai.Rows.Count - 2 To resRowIdx + 1 Step -1
                        dgvMeisai.Rows.RemoveAt(inRow)
                    Next
                End If
                'タブで分割
                clmData = rowData.Split(New Char() {ChrW(9)})

                ' Field 0 of each line, the copied row number, is skipped; fields from 1 onwards
                ' fill columns from 1 onwards, and columns with no field left are emptied.
                ' Example: pasting a copied row that reads 3, x, y, z onto row 0 writes x, y, z
                ' into columns 1 to 3.
                Dim nwRow As DataGridViewRow = dgvMeisai.Rows(resRowIdx)
                rowSlct = 1                                     '貼りつけ列のインデックスを表す
                For iiClm = 1 To nwRow.Cells.Count - 1      'クリップボードの文字列をペースト
                    '列が列数を超えたら空にする
                    If iiClm >= clmData.Length Then
                        nwRow.Cells(iiClm).Value = String.Empty
                    Else
                        nwRow.Cells(iiClm).Value =
                            clmData(rowSlct)
                    End If
                    rowSlct = rowSlct + 1           'クリップボードの選択行
                Next
                resRowIdx = resRowIdx + 1           '参照スタート行
            Next

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridViewRow_Paste")
        End Try

    End Sub

    ''' <summary>
    ''' データ行挿入
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataGridViewRow_Insert(sender As System.Object, e As System.EventArgs) Handles tsmInsertRows.Click
        Try
            '選択行の検出
            Dim OldRows, TgtRowIdx As Integer
            Dim rw As DataGridViewRow
            OldRows = 0
            TgtRowIdx = -1
            For Each rw In dgvMeisai.SelectedRows
                If Not rw.IsNewRow Then
                    OldRows = OldRows + 1
                    ' The smallest index among the selected data rows becomes the insert point,
                    ' and as many blank rows are inserted there as rows were selected. Example:
                    ' rows 4 and 2 selected give two blank rows at index 2; with no data row
                    ' selected, OldRows stays 0 and nothing is inserted.
                    If rw.Index < TgtRowIdx Or TgtRowIdx = -1 Then TgtRowIdx = rw.Index
                End If
            Next
            For i As Integer = 1 To OldRows
                DataTable0.Rows.InsertAt(DataTable0.NewRow, TgtRowIdx)
            Next

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridViewRow_Insert")
        End Try
    End Sub

    ''' <summary>
    ''' データ行削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataGridViewRow_Delete(sender As System.Object, e As System.EventArgs) Handles tsmDeleteRows.Click
        Try
            '確認メッセージボックスの表示
            Dim MsgTxt As String =
                "選択した行を削除してもよろしいですか？" & vbCrLf & vbCrLf &
                "削除する［はい］、削除しない［キャンセル］"
            Dim Ret As DialogResult =
                MessageBox.Show(MsgTxt, "確認",
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2)
            ' OK removes every selected row except the new-row placeholder; Cancel is the default
            ' button, so pressing Enter keeps the rows.
            If Ret = Windows.Forms.DialogResult.OK Then
                '削除行の検出
                Dim rw As DataGridViewRow
                For Each rw In dgvMeisai.SelectedRows
                    If Not rw.IsNewRow Then
                        dgvMeisai.Rows.Remove(rw)
                    End If
                Next
            End If

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridViewRow_Delete")
        End Try
    End Sub

    ''' <summary>
    ''' データ行追加時、行Noをセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_RowsAdded(sender As System.Object,
                                       e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) _
        Handles dgvMeisai.RowsAdded
        Try
            Dim i As Integer
            ' Rewrites column 0 of every data row as 1, 2, 3 and so on, which keeps the numbering
            ' continuous after a load, insert or paste; writing a cell value adds no row, so this
            ' does not set itself off again.
            For i = 0 To dgvMeisai.Rows.Count - 2
                dgvMeisai.Item(0, i).Value = i + 1
            Next

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridView_RowsAdded")
        End Try
    End Sub

    ''' <summary>
    ''' 行削除時にNoをセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_RowsRemoved(sender As System.Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMeisai.RowsRemoved
        Try
            Dim i As Integer
            ' Same renumbering after a removal: deleting the second of rows 1, 2, 3 leaves 1, 2.
            For i = 0 To dgvMeisai.Rows.Count - 2
                dgvMeisai.Item(0, i).Value = i + 1
            Next

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("ProgramError Rendoukun on DataGridView_RowsRemoved")
        End Try
    End Sub

#End Region

#Region "サブルーチン"

    ''' <summary>
    ''' フォームイニシャライザ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitForm()
        ' Clears the header inputs and the grid but does not change Pv_Mode, so callers set the
        ' mode that SetControls needs; exceptions are rethrown to the caller's handler.
        Try
            'タイトルバーにアプリケーション名を表示
            Me.Text = "「連動くん」 Pro - 設定画面"

            'エラーメッセージのクリア
            lblErrMsg.Text = String.Empty
            cmbStyleSelect.Text = String.Empty

            'フォーマット名称と修飾子のクリア
            txtFileName.Text = String.Empty
            txtIdentifier.Text = String.Empty

            'データグリッドをクリア
            dgvMeisai.Visible = False
            ' RemoveAt(0) runs Rows.Count - 1 times, leaving only the new-row placeholder, and the
            ' grid stays hidden while this happens.
            If dgvMeisai.Rows.Count > 1 Then
                Dim i As Integer
                For i = 0 To dgvMeisai.Rows.Count - 2
                    dgvMeisai.Rows.RemoveAt(0)
                Next
            End If
            dgvMeisai.Visible = True
            dgvMeisai.ClearSelection()

            ' Lets Frm_Setup_KeyDown receive the function keys before the focused control does.
            Me.KeyPreview = True

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' コントロールコンディション制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetControls()
        Try
            ' Head_Mode enables only the list, the decide button and the close button, while
            ' Body_Mode enables the edit controls. In Body_Mode, Pv_SelectedIndex chooses the file
            ' buttons: above 0 (an existing entry) enables export and delete, and any other value
            ' enables import.
            If Pv_Mode = Head_Mode Then
                cmbStyleSelect.Enabled = True
                btndecide.Enabled = True
                txtFileName.Enabled = False
                rbtCom.Enabled = False
                rbtTab.Enabled = False
                txtIdentifier.Enabled = False
                dgvMeisai.Enabled = False
                btnQuit.Enabled = True
                btnInput.Enabled = False
                btnOutput.Enabled = False
                btnDelete.Enabled = False
                btnRegister.Enabled = False
                btnQuit.Text = "F1 閉じる"
                btnQuit.BackColor = Color.Magenta
                Me.ActiveControl = cmbStyleSelect
                cmbStyleSelect.SelectAll()
            Else
                cmbStyleSelect.Enabled = False
                btndecide.Enabled = False
                txtFileName.Enabled = True
                rbtCom.Enabled = True
                rbtTab.Enabled = True
                txtIdentifier.Enabled = True
                dgvMeisai.Enabled = True
                btnQuit.Enabled = True
                If Pv_SelectedIndex > 0 Then         '新規選択時は「0」
                    btnInput.Enabled = False
                    btnOutput.Enabled = True
                    btnDelete.Enabled = True
                Else
                    btnInput.Enabled = True
                    btnOutput.Enabled = False
                    btnDelete.Enabled = False
                End If
                btnRegister.Enabled = True
                btnQuit.Text = "F1 戻る"
                btnQuit.BackColor = Color.DeepSkyBlue
                ' Row deletion by key is turned off in the grid, so rows are removed only through
                ' the confirmed menu item; copies leave out header text, so only cell values reach
                ' the clipboard.
                dgvMeisai.AllowUserToDeleteRows = False
                dgvMeisai.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            End If
            ' btnCancel is hidden in both modes.
            btnCancel.Visible = False

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' フォームクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearForm()
        ' Empties the grid the same way InitForm does, rebinds it to the first table of DataSet0
        ' through DataTable0 and sets Head_Mode; unlike Input_Cancel, it does not call SetControls
        ' or reread the list.
        Try
            '項目部分のクリア
            dgvMeisai.Visible = False
            If dgvMeisai.Rows.Count > 1 Then
                Dim i As Integer
                For i = 0 To dgvMeisai.Rows.Count - 2
                    dgvMeisai.Rows.RemoveAt(0)
                Next
            End If
            dgvMeisai.ClearSelection()

            DataTable0 = DataSet0.Tables(0)
            dgvMeisai.DataSource = DataTable0
            dgvMeisai.Visible = True

            Pv_Mode = Head_Mode

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 登録処理の中止
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Input_Cancel()
        Try
            ' Head_Mode is set first so that SetControls enables the list, and the list is rebuilt
            ' last from the folder, so files saved, moved or deleted just before appear at once.
            Pv_Mode = Head_Mode
            InitForm()
            SetControls()
            Make_cmbStyleSelect()

        Catch ex As Exception
            log.Error(ex.Message)

            MessageBox.Show(
                "エラー番号 : " & Err.Number & vbCrLf &
                ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            log.Debug("Abend AtenaKun on btnClear_Click")
            RetCd = Pc_Error
            Me.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックスデータセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Make_cmbStyleSelect()
        Try
            ' Only top-level *.ibs files in Pv_DefPath are listed, and the first row added is the
            ' Cmb_AddNew entry that stands for a new definition.
            Dim Dir As New IO.DirectoryInfo(Pv_DefPath)
            Dim Files As IO.FileInfo() = Dir.GetFiles("*.ibs", System.IO.SearchOption.TopDirectoryOnly)

            Dim Ds As New DataSet1
            Dim nwRw As DataSet1.DtFmtListRow
            nwRw = Ds.DtFmtList.NewRow
            nwRw.Item("フォーマット名称") = Cmb_AddNew
            nwRw.Item("区切り文字名") = String.Empty
            nwRw.Item("出力修飾子") = String.Empty
            Ds.DtFmtList.Rows.Add(nwRw)

            For Each Fl As IO.FileInfo In Files
                Dim FileLeft As String = Path.GetFileNameWithoutExtension(Fl.FullName)
                ' A name is split only when Left(Right(name, 8), 4) equals CommaFile or TabFile;
                ' the entry name is then Left(name, length - 8) and the modifier is Right(name,
                ' 3). Every other file keeps its whole name with an empty delimiter and modifier,
                ' which btndecide_Click rebuilds as name plus DefMdf.
                Dim DlmName As String = WelratorFunc.Left(WelratorFunc.Right(FileLeft, 8), 4)
                Dim OutMdfName As String = WelratorFunc.Right(FileLeft, 3)
                nwRw = Ds.DtFmtList.NewRow
                If DlmName = CommaFile Or DlmName = TabFile Then
                    nwRw.Item("フォーマット名称") = WelratorFunc.Left(FileLeft, FileLeft.Length - 8)
                    nwRw.Item("区切り文字名") = DlmName
                    nwRw.Item("出力修飾子") = OutMdfName
                Else
                    nwRw.Item("フォーマット名称") = FileLeft
                    nwRw.Item("区切り文字名") = String.Empty
                    nwRw.Item("出力修飾子") = String.Empty
                End If
                Ds.DtFmtList.Rows.Add(nwRw)
            Next

            ' The combo items and Pv_DtFmtList are both filled from this sorted view in the same
            ' order, which is what lets Pv_SelectedIndex index Pv_DtFmtList directly; where the
            ' Cmb_AddNew row lands depends on how its name sorts.
            Dim Vw = New DataView(Ds.DtFmtList)
            Vw.Sort = "フォーマット名称 ASC"

            cmbStyleSelect.Items.Clear()
            cmbStyleSelect.Text = Cmb_AddNew
            For i As Integer = 0 To Vw.Count - 1
                cmbStyleSelect.Items.Add(Vw(i)("フォーマット名称"))
            Next

            ' ImportRow copies each row into a fresh typed table, so Pv_DtFmtList keeps the sorted
            ' order without holding on to the local DataSet.
            Pv_DtFmtList = New DataSet1.DtFmtListDataTable
            For Each drv As System.Data.DataRowView In Vw
                Pv_DtFmtList.ImportRow(drv.Row)
            Next

            Me.ActiveControl = cmbStyleSelect
            cmbStyleSelect.SelectAll()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 処理プロセス制御
    ''' </summary>
    ''' <param name="Flg">HIDE:処理中／それ以外無処理中</param>
    ''' <remarks></remarks>
    Private Sub ProcessControl(Flg As String)
        Try
            ' HIDE and WAIT both disable the form and show a wait cursor, and HIDE also hides it;
            ' SHOW restores the cursor, visibility and input, and any other value restores the
            ' cursor and input but leaves visibility unchanged.
            If Flg = "HIDE" Then
                Me.Cursor = Cursors.WaitCursor
                Me.Enabled = False
                Me.Visible = False
            ElseIf Flg = "SHOW" Then
                Me.Cursor = Cursors.Default
                Me.Visible = True
                Me.Enabled = True
            ElseIf Flg = "WAIT" Then
                Me.Cursor = Cursors.WaitCursor
                Me.Enabled = False
            Else
                Me.Cursor = Cursors.Default
                Me.Enabled = True
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
