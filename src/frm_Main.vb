' Turns spreadsheet workbooks into one delimited text file, one line per workbook, following a
' format definition file (*.ibs) picked from a folder under the base path. When first shown, the
' form resolves the base path, makes sure the definition folder exists, reads the license info to
' set the edition flag, and fills the format combo from the definition file names. The user picks
' a format, an output file and a delimiter, then clicks the run picture box. That reads the
' definition into Pv_DtFmtData, asks for the input workbooks, reads cells from the first sheet of
' each through COM automation, and writes all lines once at the end in Shift JIS. Combo indexes
' and Pv_DtFmtList rows share one order, and every handler relies on that.
Imports System.IO
Imports System.Runtime.InteropServices
Imports log4net

Public Class Frm_Main

#Region "メニュー項目の無効（履歴統計版）"
    ''' <summary>
    ''' Win32 system-menu functions used only by OnLoad to strip entries from the window's system
    ''' menu.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetSystemMenu")> _
    Public Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    End Function
    <DllImport("user32.dll", EntryPoint:="GetMenuItemCount")> _
    Public Shared Function GetMenuItemCount(ByVal hMenu As IntPtr) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="DrawMenuBar")> _
    Public Shared Function DrawMenuBar(ByVal hWnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="RemoveMenu")> _
    Public Shared Function RemoveMenu(ByVal hMenu As IntPtr, ByVal uPosition As Integer, ByVal uFlags As Integer) As Boolean
    End Function

    ''' <summary>
    ''' MyBase.OnLoad raises the Load event, so Frm_Main_Load has already run by the time the menu
    ''' is edited below.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Dim hSystemMenu As IntPtr = GetSystemMenu(Me.Handle, False)
        Dim iMenuCount As Integer = GetMenuItemCount(hSystemMenu)
        ' The guard keeps both positions non-negative. For a count of 7, entries 6 and then 5 are
        ' removed, and the menu bar is redrawn to show the change.
        If iMenuCount > 1 Then
            RemoveMenu(hSystemMenu, iMenuCount - 1, 1024 Or 4096)
            RemoveMenu(hSystemMenu, iMenuCount - 2, 1024 Or 4096)
            DrawMenuBar(Me.Handle)
        End If
    End Sub
#End Region

#Region "メンバ定数の定義"
    ''' <summary>
    ''' Created in the constructor and used for debug traces and error logging across the handlers.
    ''' </summary>
    Private log As ILog

    ''' <summary>
    ''' These four are passed to WelratorFunc.GetCustomerInfo and read right after it. When it
    ''' returns False, the free-edition defaults are written in their place.
    ''' </summary>
    Private Pv_CustomerCode As String       'お客様コード
    Private Pv_CustomerName As String       'お客様名
    Private Pv_LicenceCount As Integer      '発行ライセンス数
    ''' <summary>
    ''' An 8-digit yyyyMMdd string. pbxRendou_Click compares it as text with today's date in the
    ''' same format, and for equal-length digit strings that text order matches date order.
    ''' </summary>
    Private Pv_UsedLimit As String          'お試し版の使用期限
    Private Pv_Version As String            'バージョン

    ''' <summary>
    ''' Holds one of the three constants below. It limits the input dialog to a single file for the
    ''' free edition and is handed to the setup dialog.
    ''' </summary>
    Private Pv_TrialFlg As String           'お試し版フラグ
    Private Const Pc_Legal As String = "1"  '正規版
    Private Const Pc_Free As String = "z"   '無料版（制限版）
    Private Const Pc_Trial As String = "9"  '使用期間限定版

    ''' <summary>
    ''' Base path from WelratorFunc.GetBasePath. An empty value ends the application in
    ''' Frm_Main_Shown.
    ''' </summary>
    Private Pv_FullPath As String           '以降フォルダの設定
    ''' <summary>
    ''' Base path with WelratorConst.DefPath appended by plain concatenation. Definition files are
    ''' listed from this folder and read from it.
    ''' </summary>
    Private Pv_DefPath As String

    ''' <summary>
    ''' Rebuilt by Make_cmbStyleSelect from the same sorted view as the combo items, so a combo
    ''' SelectedIndex can be used directly as a row index.
    ''' </summary>
    Private Pv_DtFmtList As DataTable       'フォーマットリスト（ローカル）
    ''' <summary>
    ''' Rows of the chosen definition file, in file order. It is recreated on every run.
    ''' </summary>
    Private Pv_DtFmtData As DataTable       '各フォーマットデータ（ローカル）
    ''' <summary>
    ''' Full paths of the workbooks chosen for the current run.
    ''' </summary>
    Private Pv_DtInflList As DataTable      '取込ファイルリスト（ローカル）

    ''' <summary>
    ''' Set only while it is still empty, from the first file of a selection. It gives the input
    ''' dialog its starting folder.
    ''' </summary>
    Private Pv_LastPath As String           '同一フォルダ読込用（ローカル）
    ''' <summary>
    ''' Reset to 0 whenever the combo is rebuilt, so the next non-blank pick always counts as a
    ''' change of format.
    ''' </summary>
    Private Pv_LastCmbIndex As Integer      '出力ファイル名重複チェック用（ローカル）

#End Region

#Region "コンストラクタ"

    Public Sub New()
        ' The logger is created before InitializeComponent, so it already exists when the Load and
        ' Shown handlers log.
        log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType)
        log.Debug("Begin Rendoukun")

        InitializeComponent()
    End Sub

#End Region

#Region "イベント"
    Private Sub Frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        log.Debug("Frm_Main_Load")

        ' Lets Application_ApplicationExit log the end of the run however the application exits.
        AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
        Call InitForm()                     'フォーム表示制御初期化
        Call InitControls()                 'コントロール制御初期化
        ' Starts with no previous input file, so the first input dialog opens on the desktop.
        Pv_LastPath = String.Empty          '前回選択パス名
    End Sub
    ''' <summary>
    ''' Runs once the form is visible, so any startup error box appears over the window. Every
    ''' failure here, including one rethrown by Make_cmbStyleSelect, ends the application.
    ''' </summary>
    Private Sub Frm_Main_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        log.Debug("Frm_Main_Shown")

        Try
            '基準パスの設定(ibsysdir)なければ強制終了
            Pv_FullPath = WelratorFunc.GetBasePath()
            ' Exit Sub follows Application.Exit so that no later step runs against an empty base
            ' path.
            If Pv_FullPath = String.Empty Then
                Dim Pv_ErrMsg As String = "基準パスが取得できませんでした。" & vbCrLf & vbCrLf & _
                                "申し訳ありませんが「連動くん」Pro はご利用できません。"
                MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If

            '保存ファイル格納フォルダの設定
            Pv_DefPath = Pv_FullPath & WelratorConst.DefPath

            ' The folder must exist before Make_cmbStyleSelect calls GetFiles on it. Creating it
            ' means a fresh install simply shows an empty format list.
            If Not Directory.Exists(Pv_DefPath) Then
                Directory.CreateDirectory(Pv_DefPath)
            End If

            '契約情報の設定(licence.iniなければ無料版)
            If Not WelratorFunc.GetCustomerInfo(Pv_CustomerCode, Pv_CustomerName, Pv_LicenceCount, Pv_UsedLimit) Then
                log.Debug("Error GetCustomerInfo")
                Pv_CustomerCode = WelratorConst.Free_Cust
                Pv_CustomerName = "無料版（一部制限付き）"
                Pv_LicenceCount = 1
                Pv_UsedLimit = "29991231"
            End If
            Pv_Version = WelratorConst.Version

            ' Maps the customer code to the label text and the edition flag. For the limited
            ' edition, the Mid slices turn the 8-digit limit into year/month/day, so "YYYYMMDD" is
            ' shown as "YYYY/MM/DD".
            Select Case Pv_CustomerCode
                Case WelratorConst.Free_Cust   '無料版（ライセンスファイルなし）
                    lblName.Text = "無料版（一部制限付き）"
                    Pv_TrialFlg = Pc_Free   '無料版（制限版）
                Case WelratorConst.Limit_Cust  'お試し版
                    lblName.Text = Pv_CustomerName & "（期限付き：" & _
                                   Mid(Pv_UsedLimit, 1, 4) & "/" & _
                                   Mid(Pv_UsedLimit, 5, 2) & "/" & _
                                   Mid(Pv_UsedLimit, 7, 2) & "）"
                    Pv_TrialFlg = Pc_Trial  '使用期間限定版
                Case WelratorConst.Test_Cust   'テスト用ライセンス
                    lblName.Text = "株式会社サンプル　テスト用ライセンス"
                    Pv_TrialFlg = Pc_Legal  '正規版
                Case Else                   '正規版（個別ライセンス）
                    lblName.Text = ""
                    Pv_TrialFlg = Pc_Legal  '正規版
            End Select

            'フォーマット選択コンボボックスのセット
            Make_cmbStyleSelect()

        Catch ex As Exception
            Dim Pv_ErrMsg As String = "画面起動時に、エラーが発生しました。" & vbCrLf & vbCrLf & _
                ex.Message
            MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End Try
    End Sub

    'フォーマット名選択変更：色釣、参照フラグ初期化
    Private Sub cmbStyleSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStyleSelect.SelectedIndexChanged

        ' Clears any earlier validation highlight and message whenever the selection changes.
        cmbStyleSelect.BackColor = WelratorConst.cmbStyleSelect_Color
        lblErr.Text = String.Empty

        Dim sidx As Integer = cmbStyleSelect.SelectedIndex
        ' Index 0 is the blank row that Make_cmbStyleSelect adds first. Only a different non-blank
        ' index sets the delimiter and clears the output name, so picking index 3 again after 3
        ' keeps the name, but moving from 2 to 3 clears it.
        If sidx > 0 Then        '空白選択時以外
            If Not Pv_LastCmbIndex = sidx Then  'フォーマットが異なる場合
                Pv_LastCmbIndex = sidx
                '更に出力ファイル形式が異なる場合のみファイル名クリア
                If Pv_DtFmtList.Rows(sidx)("区切り文字名") = WelratorConst.CommaFile Then
                    rbtCom.Checked = True
                Else
                    rbtTab.Checked = True
                End If
                txtFileName.Text = ""
            End If
        End If

    End Sub

    '出力先ファイル選択ボタン押下時（選択Windowの返却値制御）
    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click

        Try
            cmbStyleSelect.BackColor = WelratorConst.cmbStyleSelect_Color
            lblErr.Text = String.Empty

            txtFileName.BackColor = WelratorConst.txtFileName_Color
            ' Index 0 or no selection (-1) is rejected, and so is a row whose format name is
            ' empty.
            If cmbStyleSelect.SelectedIndex < 1 Then
                cmbStyleSelect.BackColor = WelratorConst.Error_Color
                lblErr.Text = "フォーマットを選択してください。"
                Exit Sub
            End If
            If Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("フォーマット名称").ToString.Equals(String.Empty) Then
                cmbStyleSelect.BackColor = WelratorConst.Error_Color
                lblErr.Text = "フォーマットを選択してください。"
                Exit Sub
            End If
            Dim StyleString As String = Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("フォーマット名称").ToString

            '選択された出力ファイル形式を選択用に取得 *.csv/*.txt
            Dim ModStr As String
            ' With no modifier in the row, the extension follows the delimiter radio button.
            ' Otherwise it is the modifier with a dot in front, so modifier "csv" gives ".csv".
            If Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("出力修飾子").ToString.Equals(String.Empty) Then
                If rbtCom.Checked = True Then
                    ModStr = WelratorConst.CommaMdf                '*.csv
                Else
                    ModStr = WelratorConst.TabMdf                  '*.txt
                End If
            Else
                ModStr = "." & Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("出力修飾子").ToString
            End If

            Dim sfd As SaveFileDialog = New SaveFileDialog()
            sfd.FileName = Trim(txtFileName.Text)       'ファイル名用にもTrim処理
            ' An existing output file keeps its name and opens the dialog in its folder. Anything
            ' else starts on the desktop with the default name of format name plus extension, for
            ' example "A" and ".csv" gives "A.csv".
            If File.Exists(sfd.FileName) Then           '既存出力ファイル参照なら初期FLD
                sfd.InitialDirectory = Path.GetDirectoryName(txtFileName.Text)
            Else
                sfd.InitialDirectory = _
                 Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

                '初期ファイル名
                sfd.FileName = StyleString & ModStr
            End If

            'ファイル種別表示
            sfd.Filter = "出力ファイル(*.csv;*.txt)|*.csv;*.txt|すべてのファイル(*.*)|*.*"

            '初期表示ファイルの種別
            '１．処理中フォーマット設定のCSV/TAB別　フォーマット未登録時は選択中の区切り文字ボタン
            Select Case ModStr
                ' Both radio-based extensions select the first filter entry. Any modifier taken
                ' from the row selects the all-files entry.
                Case WelratorConst.CommaMdf
                    sfd.FilterIndex = 1       'カンマ区切りCSV
                Case WelratorConst.TabMdf
                    sfd.FilterIndex = 1       'タブ区切りTXT
                Case Else
                    sfd.FilterIndex = 2       'その他全て
            End Select

            sfd.Title = "出力ファイルを指定してください"
            '最後に保存されたフォルダを復元
            sfd.RestoreDirectory = True
            '同名ファイル存在のときに警告
            sfd.OverwritePrompt = True
            '存在しないパスはエラー
            sfd.CheckPathExists = True

            '連動許可時は、選択されたファイル名を表示
            If sfd.ShowDialog() = DialogResult.OK Then
                txtFileName.Text = sfd.FileName
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the setup dialog modally with the edition flag. After it closes, the combo is rebuilt,
    ''' so definitions that were added or removed show up and the selection and last-index tracking
    ''' are reset.
    ''' </summary>
    Private Sub tsmSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSetting.Click

        Try
            Dim ObjSetup As Frm_Setup = New Frm_Setup()
            ObjSetup.TrialFlg = Pv_TrialFlg   '体験版フォーム制御
            ObjSetup.ShowDialog()
            Call Make_cmbStyleSelect()

        Catch ex As Exception
            ' Any failure here is logged and shown with its Err.Number, and then the application
            ' ends.
            log.Error(ex.Message)

            Dim Pv_ErrMsg As String = "エラー番号 : " & Err.Number & vbCrLf & ex.Message
            MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("Abend Rendoukun on tsmSetting_Click")
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the version dialog in mode 0. After it closes, the license is read again and the same
    ''' code-to-edition mapping as at startup refreshes the label and the edition flag.
    ''' </summary>
    Private Sub tsmVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmVersion.Click

        Try
            '# プロセス区分の設定
            '0 バージョン情報から，1 連動直前の制限版警告を初期表示
            Dim ObjVer As Frm_Version = New Frm_Version()
            ObjVer.ProcKbn = 0    '0:バージョン情報
            ObjVer.ShowDialog()

            '契約情報の設定(licence.iniなければ無料版)
            If Not WelratorFunc.GetCustomerInfo(Pv_CustomerCode, Pv_CustomerName, Pv_LicenceCount, Pv_UsedLimit) Then
                log.Debug("Error GetCustomerInfo")
                Pv_CustomerCode = WelratorConst.Free_Cust
                Pv_CustomerName = "無料版（一部制限付き）"
                Pv_LicenceCount = 1
                Pv_UsedLimit = "29991231"
            End If
            Pv_Version = WelratorConst.Version

            Select Case Pv_CustomerCode
                Case WelratorConst.Free_Cust   '無料版（ライセンスファイルなし）
                    lblName.Text = "無料版（一部制限付き）"
                    Pv_TrialFlg = Pc_Free   '無料版（制限版）
                Case WelratorConst.Limit_Cust  'お試し版
                    lblName.Text = Pv_CustomerName & "（期限付き：" & _
                                   Mid(Pv_UsedLimit, 1, 4) & "/" & _
                                   Mid(Pv_UsedLimit, 5, 2) & "/" & _
                                   Mid(Pv_UsedLimit, 7, 2) & "）"
                    Pv_TrialFlg = Pc_Trial  '使用期間限定版
                Case WelratorConst.Test_Cust   'テスト用ライセンス
                    lblName.Text = "株式会社サンプル　テスト用ライセンス"
                    Pv_TrialFlg = Pc_Legal  '正規版
                Case Else                   '正規版（個別ライセンス）
                    lblName.Text = ""
                    Pv_TrialFlg = Pc_Legal  '正規版
            End Select

        Catch ex As Exception
            log.Error(ex.Message)

            Dim Pv_ErrMsg As String = "エラー番号 : " & Err.Number & vbCrLf & ex.Message
            MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            log.Debug("Abend Rendoukun on tsmVersion_Click")
            Application.Exit()
        End Try
    End Sub

    'ファイル連動開始（フォーマットデータの読込、取込データの出力、対象エラーの制御）
    Private Sub pbxRendou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxRendou.Click

        Try
            '制限ライセンスの有効期限チェック
            Dim dteNow As Date = Now
            ' Both sides are yyyyMMdd strings, so a text compare is enough. Once the limit is
            ' past, the purchase link is shown and the run stops before any file is touched.
            If dteNow.ToString("yyyyMMdd") > Pv_UsedLimit Then
                LinkLabel1.Enabled = True
                LinkLabel1.Visible = True
                Dim Pv_ErrMsg As String = _
                       "「連動くん」Pro お試し版をご利用いただきありがとうございます。" & vbCrLf & vbCrLf & _
                       "申し訳ありませんが、お試し版の有効期限切れとなりました。" & vbCrLf & vbCrLf & _
                       "ぜひとも正規版をご購入いただきますようお願いいたします。" & vbCrLf & vbCrLf & _
                       "※上記「正規版のご購入はこちらから」よりお問い合わせ下さい。" & vbCrLf & vbCrLf & _
                       "　　お問い合わせ電話番号：００－００００－００００" & vbCrLf & vbCrLf & _
                       "　　　　　　　　株式会社サンプル"
                MessageBox.Show(Pv_ErrMsg, "お願い", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'フォーマット名選択
            cmbStyleSelect.BackColor = WelratorConst.cmbStyleSelect_Color
            lblErr.Text = String.Empty

            txtFileName.BackColor = WelratorConst.txtFileName_Color
            If cmbStyleSelect.SelectedIndex < 1 Then
                cmbStyleSelect.BackColor = WelratorConst.Error_Color
                lblErr.Text = "フォーマットを選択してください。"
                Exit Sub
            End If

            If Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("フォーマット名称").ToString.Equals(String.Empty) Then
                cmbStyleSelect.BackColor = WelratorConst.Error_Color
                lblErr.Text = "フォーマットを選択してください。"
                Exit Sub
            End If
            ' Rebuilds the definition file name in the order Make_cmbStyleSelect splits it: name,
            ' delimiter name, "_", modifier, then DefMdf. For example "A", "XXXX", "csv" gives
            ' "AXXXX_csv" plus DefMdf. A file listed under its whole name has no "_" part.
            Dim DefFullPath As String = Pv_DefPath _
                                        & Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("フォーマット名称").ToString _
                                        & Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("区切り文字名").ToString _
                                        & If(Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("区切り文字名").ToString = String.Empty, String.Empty, "_") _
                                        & Pv_DtFmtList.Rows(cmbStyleSelect.SelectedIndex)("出力修飾子").ToString _
                                        & WelratorConst.DefMdf                 '*.ibs

            '出力ファイル名未入力チェック
            If txtFileName.Text = WelratorConst.Dm_txtFileName Or txtFileName.Text = String.Empty Then
                txtFileName.BackColor = WelratorConst.Error_Color
                lblErr.Text = "出力先を指定してください。"
                Exit Sub
            End If

            'フォルダの存在チェック
            If Not Directory.Exists(Path.GetDirectoryName(txtFileName.Text)) Then
                txtFileName.BackColor = WelratorConst.Error_Color
                lblErr.Text = "出力先のフォルダが存在しません。"
                Exit Sub
            End If

            ' The definition is read as code page 932 (Shift JIS), and quoted fields are allowed.
            ' Whitespace is kept so that constant values with spaces survive as written.
            Dim MyParser As New FileIO.TextFieldParser(DefFullPath, System.Text.Encoding.GetEncoding(932))

            '区切り文字指定
            MyParser.TextFieldType = FileIO.FieldType.Delimited
            MyParser.Delimiters = New String() {","}
            '文字列がダブルクォーテーションで囲まれているか指定
            MyParser.HasFieldsEnclosedInQuotes = True
            MyParser.TrimWhiteSpace = False

            Pv_DtFmtData = New DataSet1.DtFmtDataDataTable()
            Do Until MyParser.EndOfData      'EndOfData...データに達したかどうか
                Dim CurrentRow As String() = MyParser.ReadFields()   '一行を読込む

                'フォーマット設定ファイルの形式をチェック
                If Not CurrentRow.Length = 4 Then
                    cmbStyleSelect.BackColor = WelratorConst.Error_Color
                    lblErr.Text = "フォーマット設定ファイルが不正です。" & _
                                        "（フィールド数：" & CurrentRow.Length & "）"
                    MyParser.Close()
                    Exit Sub
                End If
                Dim digit As Double
                ' The number field only has to parse as a Double. Output follows the line order of
                ' the file, not this number.
                If Not Double.TryParse(CurrentRow(0), digit) Then
                    cmbStyleSelect.BackColor = WelratorConst.Error_Color
                    lblErr.Text = "フォーマット設定ファイルが不正です。" & _
                                        "（「No」が数値でない）"
                    MyParser.Close()
                    Exit Sub
                End If

                Dim NewRow As DataSet1.DtFmtDataRow = Pv_DtFmtData.NewRow()
                NewRow.Item("番号") = CurrentRow(0)    '出力順序
                NewRow.Item("項目名") = CurrentRow(1)    '項目説明
                NewRow.Item("設定内容") = CurrentRow(2)    '設定項目
                NewRow.Item("設定値") = CurrentRow(3)    '設定値
                Pv_DtFmtData.Rows.Add(NewRow)
            Loop
            MyParser.Close()

            'フォーマット設定ファイルの空ファイルチェック
            If Pv_DtFmtData.Rows.Count = 0 Then
                lblErr.Text = "フォーマット設定ファイルが不正です。" & _
                              "（空ファイル）"
                Exit Sub
            End If

            '入力ファイルの選択
            Dim fdl As New OpenFileDialog
            If File.Exists(Pv_LastPath) Then                '最終選択ファイルが存在するなら
                fdl.InitialDirectory = Path.GetDirectoryName(Pv_LastPath)
            Else
                fdl.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            End If

            fdl.FileName = ""                               '初期ファイル名

            fdl.Filter = _
                "入力ファイル(*.xls;*.xlsx)|*.xls;*.xlsx"   '表示ファイル種別
            fdl.FilterIndex = 1

            fdl.RestoreDirectory = True                     '最後に保存されたフォルダを復元
            fdl.CheckFileExists = True                      '存在しないファイルはエラー
            fdl.CheckPathExists = True                      '存在しないパスはエラー

            ' The free edition allows one input file per run. The other editions allow several,
            ' and each becomes one output line.
            If Pv_TrialFlg = Pc_Free Then                   '無料版は単一ファイル選択のみ
                fdl.Title = "入力ファイルを指定してください（複数指定不可）"
                fdl.Multiselect = False                     'Trueを複数選択可能
            Else
                fdl.Title = "入力ファイルを指定してください（複数指定可）"
                fdl.Multiselect = True                      'Trueを複数選択可能
            End If

            '選択処理及び取込ファイルをローカルテーブルにロード
            If fdl.ShowDialog() = DialogResult.OK Then
                Pv_DtInflList = New DataSet1.DtInflListDataTable
                For Each fil As String In fdl.FileNames
                    ' Only the first file of the first successful selection is remembered. Later
                    ' runs start in that file's folder as long as the file still exists.
                    If Pv_LastPath.Equals(String.Empty) Then
                        Pv_LastPath = fil
                    End If

                    Dim NewRow As DataSet1.DtInflListRow = Pv_DtInflList.NewRow()
                    NewRow.Item("ファイル名") = fil
                    Pv_DtInflList.Rows.Add(NewRow)
                Next
            Else
                lblErr.Text = "連動処理を中止しました。"
                Exit Sub
            End If

            '入力ファイル選択チェック
            If Pv_DtInflList.Rows.Count = 0 Then
                lblErr.Text = "入力ファイルが選択されていません。"
                Exit Sub
            End If

            'プログレス処理開始
            ProcessControl("WAIT")
            '入力ファイル毎にテキストで連動
            Dim ResultTxt As String = ""    '出力結果文字
            ' Counts the workbooks already processed. A Def_Numb row outputs its integer setting
            ' value plus this count, so a value of 100 gives 100, 101 and 102 for three workbooks.
            Dim CntLoop As Integer = 0      'ループカウント（複数の場合、連番）
            For Each wrow As DataRow In Pv_DtInflList.Rows
                Dim InflFile As String = wrow("ファイル名").ToString         'ファイル名（フルパス）

                'エクセル起動及び最初のsheetのセル値と連動定義ファイルの比較制御
                Dim oApp = CreateObject("Excel.Application")
                Dim oBooks
                Dim oBook
                Dim oSheet
                Dim oSheetName
                Dim prtText As String                       '引数を編集するテキスト変数
                Dim RngVal As String                        '取込対象セル
                Try
                    oBooks = oApp.Workbooks
                    Try
                        oBook = oBooks.Open(InflFile)
                        oSheetName = oBook.Sheets.Item(1).Name
                        Try
                            oSheet = oBook.Worksheets(oSheetName)
                            ' prtText is the separator written before each field. In comma mode it
                            ' starts as a quote and becomes quote-comma-quote after the first
                            ' field. In tab mode it starts empty and becomes a tab. Fields X and Y
                            ' therefore give "X","Y" or X<tab>Y.
                            If rbtCom.Checked = True Then
                                prtText = """"
                            Else
                                prtText = String.Empty                              'タブ無しor改行用
                            End If
                            Try
                                For Each frow As DataRow In Pv_DtFmtData.Rows
                                    Dim Rng As String = frow("設定値").ToString         'セル位置及び選択文字列
                                    Select Case frow("設定内容").ToString
                                        Case WelratorConst.Def_Cell
                                            ' Commas are stripped from the address before Range is
                                            ' called, so a setting value of A,1 is read as cell
                                            ' A1.
                                            Rng = Rng.Replace(",", "")
                                            If rbtTab.Checked = True Then
                                                ' The If(...) turns an empty cell into an empty
                                                ' string. Tabs inside the cell become spaces so that
                                                ' a cell cannot split into extra tab-separated
                                                ' fields.
                                                RngVal = If(oSheet.Range(Rng).Value, "").ToString.Replace(vbTab, " ")    'セル内のタブコードを空白に
                                            Else
                                                ' In comma mode a double quote is doubled so it
                                                ' stays inside its quoted field.
                                                RngVal = Replace(oSheet.Range(Rng).Value, """", """""")
                                            End If
                                            ResultTxt = ResultTxt & prtText & RngVal
                                        Case WelratorConst.Def_Cons
                                            ' A constant is written as given. In comma mode its
                                            ' double quotes are doubled in the same way as cell
                                            ' values.
                                            ResultTxt = ResultTxt & prtText & If(rbtCom.Checked, Rng.Replace("""", """"""), Rng)           '連結文字戻入
                                        Case WelratorConst.Def_Numb             'ループ回数
                                            Dim Num As Integer
                                            If Int32.TryParse(Rng, Num) Then
                                                ResultTxt = ResultTxt & prtText & (Num + CntLoop)
                                            Else
                                                ResultTxt = ResultTxt & prtText & "＃設定値数値エラー"
                                            End If
                                        ' An unknown setting kind writes a marker text into the
                                        ' output instead of stopping the run.
                                        Case Else
                                            ResultTxt = ResultTxt & prtText & "＃設定内容不正"
                                    End Select

                                    '文字列加工
                                    Select Case prtText
                                        Case """"           'カンマ区切り開始/継続
                                            prtText = ""","""
                                        Case String.Empty   'タブ区切り開始/継続
                                            prtText = vbTab
                                    End Select
                                Next

                                'カンマ区切りなら行終端に""
                                If rbtCom.Checked = True Then
                                    ResultTxt = ResultTxt & """"
                                End If
                                ResultTxt = ResultTxt & vbNewLine
                                CntLoop += 1
                            Finally
                                If Not oSheet Is Nothing Then
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
                                    oSheet = Nothing
                                End If
                            End Try
                        Finally
                            If Not oBook Is Nothing Then
                                Try
                                    oBook.Close()
                                Finally
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(oBook)
                                    oBook = Nothing
                                End Try
                            End If
                        End Try
                    Finally
                        If Not oBooks Is Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(oBooks)
                            oBooks = Nothing
                        End If
                    End Try
                Finally
                    If Not oApp Is Nothing Then
                        Try
                            oApp.DisplayAlerts = False
                            oApp.Quit()
                        Finally
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
                            oApp = Nothing
                        End Try
                    End If
                End Try
            Next

            '出力処理
            Dim fileName As String = txtFileName.Text                '出力先ファイル
            ' The whole result is written once after all workbooks succeed, and any existing file
            ' is replaced. A failure part-way goes to the Catch blocks, so no partial output is
            ' written.
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")        'Shift JISで書き込む
            File.WriteAllText(fileName, ResultTxt, enc)
            '    ファイルを書き込む

            MessageBox.Show("ファイル出力が完了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)

            'フォーカスをフォーマットNoのコントロールに移す...SelectNextControl は分類のひとつであったため廃止
            Me.ActiveControl = cmbStyleSelect

        Catch ex As IO.IOException
            If (Err.Number = 55 Or Err.Number = 57) Then
                Dim Pv_ErrMsg As String = "様式設定ファイルが、別プロセスで使用中です。" & vbCrLf & vbCrLf & _
                                "終了してから再度実行してください。"
                MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else
                Dim Pv_ErrMsg As String = "様式設定ファイル確認時にエラーが発生しました。" & vbCrLf & _
                                    "Err.Number:" & Err.Number & vbCrLf & vbCrLf & _
                                    "終了してから再度実行してください。"
                MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Application.Exit()

        Catch ex As Exception
            Dim Pv_ErrAdd As String = ""
            ' Messages that begin with "HRESULT" get a cell-position note appended. All other
            ' errors are shown as they are, and the application ends.
            If ex.Message.Substring(0, 7) = "HRESULT" Then
                Pv_ErrAdd = "（セル位置不正）"
            End If
            Dim Pv_ErrMsg As String = "処理中にエラーが発生しました。" & vbCrLf & vbCrLf & _
                                    ex.Message & Pv_ErrAdd
            MessageBox.Show(Pv_ErrMsg, "「連動くん」Pro エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        Finally
            'プログレス処理終了
            ProcessControl("END")
        End Try
    End Sub

    '閉じると終了メッセージ
    Private Sub tsmClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmClose.Click

        MessageBox.Show("「連動くん」Pro を終了します。" & vbCrLf & vbCrLf & _
                        "　　ご利用ありがとうございました！　", "　ご利用の御礼", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Registered in Frm_Main_Load, and it logs the end of the run.
    ''' </summary>
    Private Sub Application_ApplicationExit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        log.Debug("End Rendoukun")
    End Sub

    ''' <summary>
    ''' Marks the link as visited and opens the purchase page through the shell. The link is only
    ''' visible after the expiry check has failed.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.vendor.example/toiawase.html")

    End Sub
#End Region

#Region "制御処理"
    ''' <summary>
    ''' Centers the window, shows the version in the title, and puts the output placeholder into the
    ''' file box.
    ''' </summary>
    Private Sub InitForm()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "「連動くん」 Pro (" & WelratorConst.Version & ")"

        cmbStyleSelect.Text = String.Empty
        txtFileName.Text = WelratorConst.Dm_txtFileName
        lblErr.Text = String.Empty

        ' Index 2 is used first so that index 1 still points at the original spot. Items [A,B,C]
        ' become [A,B,S,C] and then [A,S,B,S,C]. This needs at least two items in the menu.
        Me.MenuStrip1.Items.Insert(2, New System.Windows.Forms.ToolStripSeparator())
        Me.MenuStrip1.Items.Insert(1, New System.Windows.Forms.ToolStripSeparator())

    End Sub

    ''' <summary>
    ''' Comma mode is the default delimiter. The purchase link stays hidden until the expiry check
    ''' fails.
    ''' </summary>
    Private Sub InitControls()
        cmbStyleSelect.Enabled = True
        rbtCom.Checked = True
        LinkLabel1.Enabled = False
        LinkLabel1.Visible = False

    End Sub

    'フォーマット設定済プルダウンの設定
    Private Sub Make_cmbStyleSelect()
        Try
            'デフォルトファイルの存在チェック
            Dim di As DirectoryInfo = New DirectoryInfo(Pv_DefPath)
            Dim afi As FileInfo() = di.GetFiles("*.ibs", SearchOption.TopDirectoryOnly)

            Dim Pv_DtSFL As DataSet1 = New DataSet1()
            ' A blank first row gives the combo its empty choice. With an empty name it sorts
            ' ahead of the file rows, which is why the handlers treat index 0 as "nothing
            ' selected".
            Dim newRow As DataSet1.DtFmtListRow = Pv_DtSFL.DtFmtList.NewRow()
            newRow.Item("フォーマット名称") = ""
            newRow.Item("区切り文字名") = ""
            newRow.Item("出力修飾子") = ""
            Pv_DtSFL.DtFmtList.Rows.Add(newRow)
            Dim fif As FileInfo
            For Each fif In afi
                Dim FileLeft As String = Path.GetFileNameWithoutExtension(fif.FullName)
                Dim DLT As String = WelratorFunc.Left(WelratorFunc.Right(FileLeft, 8), 4)     '既定区切り文字
                Dim DMD As String = WelratorFunc.Right(FileLeft, 3)              '拡張子
                'データテーブルにセット
                newRow = Pv_DtSFL.DtFmtList.NewRow()
                If DLT = WelratorConst.CommaFile Or DLT = WelratorConst.TabFile Then
                    newRow.Item("フォーマット名称") = WelratorFunc.Left(FileLeft, FileLeft.Length - 8)
                    newRow.Item("区切り文字名") = DLT
                    newRow.Item("出力修飾子") = DMD
                Else
                    newRow.Item("フォーマット名称") = FileLeft
                    newRow.Item("区切り文字名") = ""
                    newRow.Item("出力修飾子") = ""
                End If
                Pv_DtSFL.DtFmtList.Rows.Add(newRow)
            Next fif

            'コンボボックスにセット
            Dim dv As DataView = New DataView(Pv_DtSFL.DtFmtList)
            dv.Sort = "フォーマット名称 ASC"
            cmbStyleSelect.Items.Clear()
            For i As Integer = 0 To dv.Count - 1
                cmbStyleSelect.Items.Add(dv(i).Item("フォーマット名称"))
            Next

            '連動定義情報等のA/L等で使用する為、DataTable作成
            Pv_DtFmtList = New DataSet1.DtFmtListDataTable()
            For Each Pv_rw1 As DataRowView In dv
                Pv_DtFmtList.ImportRow(Pv_rw1.Row)
            Next

            'フォーカスをフォーマットNoのコントロールに移す...SelectNextControl は分類のひとつであったため廃止
            Me.ActiveControl = cmbStyleSelect
            cmbStyleSelect.SelectAll()

            ' The reset to 0 makes the first real pick after a rebuild set the delimiter and clear
            ' the output name.
            Pv_LastCmbIndex = 0

        Catch ex As Exception
            ' Rethrows to the caller, whose handler shows the message and ends the application.
            Throw
        End Try
    End Sub

    '処理時のフォーム表示
    Private Sub ProcessControl(ByVal Flg As String)

        Try
            If Flg = "HIDE" Then                               '処理中はフォームを隠す
                Me.Cursor = Cursors.WaitCursor
                Me.Enabled = False
                Me.Visible = False

            ElseIf Flg = "SHOW" Then                           '処理終了後にフォームを表示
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
