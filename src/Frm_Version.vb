' Shows version and license details in a dialog and, depending on ProcKbn, lets the user enter or
' change the license key and customer name. The caller sets ProcKbn before showing the form. Load
' runs FormClear to lay out the dialog for that mode, and Shown reads the base path and customer
' info, then fills either the labels or the input boxes. Double-clicking the key or name label
' switches to editing and sets Pv_Update. btnOK_Click reads that flag to decide whether to just
' close, or to validate the entries and save them to the customer XML file under the base path.
' Exit paths set RetCd and hide the form rather than closing it, so the instance and its RetCd
' stay readable by the code that showed it.
Imports log4net

Public Class Frm_Version

    ''' <summary>
    ''' Logger keyed by the declaring type found through reflection, which here is Frm_Version.
    ''' </summary>
    Dim log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ' *****************************************************************************************************
    ' * 機能      ：初期処理
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Public Sub New()

        ' Logged before InitializeComponent, so the entry appears even if designer initialisation
        ' throws.
        log.Debug("Begin Rendoukun Version")

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set in Shown from the base path; btnOK_Click builds the customer XML path from it, so saving
    ''' depends on Shown having completed.
    ''' </summary>
    Private Pv_FullPath As String       'フルパス
    ''' <summary>
    ''' Stored license key as read in Shown or FormReset, left empty when no customer info could be
    ''' read; the double-click handlers split it into the three key boxes.
    ''' </summary>
    Private Pv_Licensecd As String      'ライセンス
    ''' <summary>
    ''' Becomes True once the user opens an edit through a label, and is cleared on Load and after a
    ''' successful save. While it is False outside input mode, OK only closes the dialog.
    ''' </summary>
    Private Pv_Update As Boolean        'お客様情報更新
    ''' <summary>
    ''' FormClear accepts only Pc_Show and Pc_Input; any other value, Pc_Update included, is
    ''' reported there as a parameter error.
    ''' </summary>
    Private Const Pc_Show As Integer = 0    '処理区分 - 表示
    Private Const Pc_Input As Integer = 1   '処理区分 - 初期入力
    Private Const Pc_Update As Integer = 2  '処理区分 - 名前変更

    ' 処理区分プロパティ
    Private _ProcKbn As String
    ''' <summary>
    ''' Backed by a String but exposed as an Integer, so values round-trip through CStr and CInt,
    ''' for example 1 to "1" and back to 1.
    ''' </summary>
    Public Property ProcKbn() As Integer
        Get
            Return CInt(_ProcKbn)
        End Get
        Set(value As Integer)
            _ProcKbn = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' Values placed in RetCd before the form hides: OK for a plain close, Cansel for Cancel, Error
    ''' for any failure. A successful save sets none of them and leaves the dialog open.
    ''' </summary>
    Private Const Pc_OK As Integer = 0      'リターンコード - OK
    Private Const Pc_Cansel As Integer = 9  'リターンコード - Cansel
    Private Const Pc_Error As Integer = -1  'リターンコード - Error

    ' リターンコードプロパティ
    Private _RetCd As Integer
    Public Property RetCd() As Integer
        Get
            Return _RetCd
        End Get
        Set(value As Integer)
            _RetCd = value
        End Set
    End Property

    ' *****************************************************************************************************
    ' * 機能      ：ロード処理
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub VerForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' フォームクリア
        FormClear()

        'お客様情報更新フラグクリア
        Pv_Update = False

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：表示後処理
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub VerForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        ' Setup is done here rather than in Load, after FormClear has already fixed the layout.
        ' Any failure ends the dialog with RetCd set to Error.
        Try
            '****************
            '* 基準パス取得 *
            '****************
            Pv_FullPath = WelratorFunc.GetBasePath()
            ' Without a base path neither the customer file nor the save in OK can work, so the
            ' dialog stops before reading customer info.
            If Pv_FullPath = String.Empty Then
                Dim msg As String = "基準パスが取得できませんでした。" + vbCrLf + vbCrLf _
                                  + "申し訳ありませんが「連動くん」Pro はご利用できません。"
                MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RetCd = Pc_Error
                Me.Hide()
                Exit Sub
            End If

            'お客様情報取得
            Dim Pv_Code As String = String.Empty      'お客様コード
            Dim Pv_Name As String = String.Empty      'お客様名
            Dim Pv_Count As Integer = 0               'ライセンス数
            Dim Pv_Term As String = String.Empty      'ライセンス期限
            ' When customer info cannot be read, placeholder texts fill the labels, the count is
            ' 1, and the term is one that is later shown as having no limit. Pv_Licensecd is left
            ' empty.
            If (WelratorFunc.GetCustomerInfo(Pv_Code, Pv_Name, Pv_Count, Pv_Term) = False) Then
                Pv_Code = "登録はここをダブルクリック！"
                Pv_Name = "無料版（一部制限付き）"
                Pv_Count = 1
                Pv_Term = "29991231"
                Pv_Licensecd = String.Empty
            Else
                Pv_Licensecd = Pv_Code
            End If
            ' This literal key and an empty key both get the alternate title; any other key keeps
            ' the title set by FormClear.
            If Pv_Licensecd = "9999-9999-99999" Or Pv_Licensecd = String.Empty Then
                lblTitle.Text = "「連動くん」Pro をご利用いただき、ありがとうございます。"
            End If

            ' Term is sliced as yyyyMMdd, so "20251231" becomes "2025/12/31". Mid returns an empty
            ' string past the end, so an empty term yields "//".
            Dim Pv_LimitTerm As String = Mid(Pv_Term, 1, 4) + "/" + Mid(Pv_Term, 5, 2) + "/" + Mid(Pv_Term, 7, 2)
            ' These two terms are shown as text saying there is no limit, instead of as a date.
            If Pv_Term = "20991231" Or Pv_Term = "29991231" Then
                Pv_LimitTerm = "期限はありません"
            End If

            '************************
            '* お客様名の登録のとき *
            '************************
            If ProcKbn = Pc_Input Then
                ' Input mode: show empty, editable key and name boxes and hide the read-only
                ' labels.
                txtLicensecd1.Enabled = True                        'ライセンスキー
                txtLicensecd2.Enabled = True
                txtLicensecd3.Enabled = True
                txtName.Enabled = True                              'お客様名
                txtLicensecd1.Visible = True
                txtLicensecd2.Visible = True
                txtLicensecd3.Visible = True
                txtName.Visible = True
                lblLicense.Visible = False
                lblName.Visible = False
                txtLicensecd1.Text = String.Empty
                txtLicensecd2.Text = String.Empty
                txtLicensecd3.Text = String.Empty
                txtName.Text = String.Empty
            Else
                ' Other modes: the boxes are hidden and disabled, and the labels show the stored
                ' code and name.
                txtLicensecd1.Enabled = False                       'ライセンスキー
                txtLicensecd2.Enabled = False
                txtLicensecd3.Enabled = False
                txtName.Enabled = False                             'お客様名
                txtLicensecd1.Visible = False
                txtLicensecd2.Visible = False
                txtLicensecd3.Visible = False
                txtName.Visible = False
                lblLicense.Visible = True
                lblName.Visible = True
                txtLicensecd1.Text = String.Empty
                txtLicensecd2.Text = String.Empty
                txtLicensecd3.Text = String.Empty
                lblLicense.Text = Pv_Code
                lblName.Text = Pv_Name
            End If
            ' Count, limit and version are filled the same way in both modes.
            lblCount.Text = CStr(Pv_Count)                          'ライセンス数
            lblLimit.Text = Pv_LimitTerm                            'ご利用期限
            lblVersion.Text = WelratorConst.Version                    'バージョン
            lblErr.Text = String.Empty                              'ライセンスキーエラーメッセージ

            ' Initial focus goes to the first key box in input mode, the name box in update mode,
            ' and the OK button otherwise.
            If ProcKbn = Pc_Input Then
                Me.ActiveControl = txtLicensecd1
                txtLicensecd1.Focus()
            ElseIf ProcKbn = Pc_Update Then
                Me.ActiveControl = txtName
                txtName.Focus()
            Else
                Me.ActiveControl = btnOK
                btnOK.Focus()
            End If

        Catch ex As Exception
            ' Any exception during setup ends the dialog with RetCd set to Error.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetCd = Pc_Error
            Me.Hide()
        End Try

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：ライセンスキー変更
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub lblLicense_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblLicense.DoubleClick, Label1.Click

        ' Also wired to Label1.Click. Switches the read-only view to full editing: Cancel becomes
        ' visible and OK moves to 236/289 beside it, whereas FormClear and FormReset put it at
        ' 225/220 when it stands alone.
        lblMsg.Text = "ライセンスキーとお客様名をご入力ください。"
        btnCansel.Visible = True
        btnOK.Top = 236
        btnOK.Left = 289

        txtLicensecd1.Enabled = True                        'ライセンスキー
        txtLicensecd2.Enabled = True
        txtLicensecd3.Enabled = True
        txtLicensecd1.Visible = True
        txtLicensecd2.Visible = True
        txtLicensecd3.Visible = True
        lblLicense.Visible = False

        lblName.Visible = False                             'お客様名
        txtName.Visible = True
        txtName.Enabled = True

        txtName.Text = lblName.Text

        ' Splits the stored key at fixed positions matching the 4-4-5 layout with dashes, so
        ' "1234-5678-90123" gives "1234", "5678" and "90123".
        txtLicensecd1.Text = WelratorFunc.Left(Pv_Licensecd, 4)
        txtLicensecd2.Text = WelratorFunc.Mid(Pv_Licensecd, 6, 4)
        txtLicensecd3.Text = WelratorFunc.Right(Pv_Licensecd, 5)

        Me.ActiveControl = txtLicensecd1
        txtLicensecd1.Focus()

        ' Makes the next OK validate and save instead of only closing.
        Pv_Update = True

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：お客様名変更
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub lblName_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblName.DoubleClick, Label2.Click

        ' Also wired to Label2.Click. Only the name becomes editable. The key boxes are still
        ' filled while hidden, so OK re-validates and re-saves the existing key together with the
        ' new name.
        lblMsg.Text = "お客様名をご入力ください。"
        btnCansel.Visible = True
        btnOK.Top = 236
        btnOK.Left = 289

        lblName.Visible = False                             'お客様名
        txtName.Visible = True
        txtName.Enabled = True

        txtName.Text = lblName.Text

        ' Without this refill the hidden key boxes would be empty, since Shown and FormReset clear
        ' them, and OK would reject the key with ERROR_CD(1).
        txtLicensecd1.Text = WelratorFunc.Left(Pv_Licensecd, 4)
        txtLicensecd2.Text = WelratorFunc.Mid(Pv_Licensecd, 6, 4)
        txtLicensecd3.Text = WelratorFunc.Right(Pv_Licensecd, 5)

        Pv_Update = True

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：OKボタン押下
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' Declared outside the Try so Finally can close the writer if building the template
        ' throws.
        Dim Pr_Xml As IO.StreamWriter = Nothing
        Try
            '************************
            '* お客様情報変更なし時 *
            '************************
            If Pv_Update = False Then
                '起動時ライセンス確認の場合
                If Not ProcKbn = Pc_Input Then
                    '正常終了
                    RetCd = Pc_OK
                    ' Viewing without edits returns OK at once. In input mode this shortcut is
                    ' skipped, so entries are always validated.
                    Me.Hide()
                    Exit Sub
                End If
            End If

            '文字色を戻す
            txtLicensecd1.BackColor = Color.White                             'ライセンスキー
            ' Clears the highlight and message left by an earlier failed attempt.
            txtLicensecd2.BackColor = Color.White
            txtLicensecd3.BackColor = Color.White
            lblErr.Text = String.Empty
            ' The trimmed values are written back, so the boxes show exactly what is checked and
            ' saved.
            txtLicensecd1.Text = Trim(txtLicensecd1.Text)
            txtLicensecd2.Text = Trim(txtLicensecd2.Text)
            txtLicensecd3.Text = Trim(txtLicensecd3.Text)

            'ライセンスキーチェック
            Dim dbCheck As Boolean = False
            ' Part lengths must be exactly 4, 4 and 5; anything else fails with ERROR_CD(1).
            If txtLicensecd1.Text.Length = 4 Then
                If txtLicensecd2.Text.Length = 4 Then
                    If txtLicensecd3.Text.Length = 5 Then
                        dbCheck = True
                    End If
                End If
            End If
            If dbCheck = False Then
                txtLicensecd1.BackColor = Color.Magenta                       'ライセンスキー
                txtLicensecd2.BackColor = Color.Magenta
                txtLicensecd3.BackColor = Color.Magenta
                lblErr.Text = "ライセンスキーに誤りがあります。 - ERROR_CD(1)"
                Exit Sub
            End If

            ' This local hides the field of the same name, so the field is not updated here;
            ' FormReset reloads it after the save. Joined form: "1234-5678-90123".
            Dim Pv_Licensecd As String = txtLicensecd1.Text + "-" + txtLicensecd2.Text + "-" + txtLicensecd3.Text
            ' The result serves both as the validity test, where 0 fails with ERROR_CD(2), and as
            ' the count written to the file.
            Dim Pv_Count As Integer = WelratorLicense.CodeCheck(Pv_Licensecd)
            If Pv_Count = 0 Then
                txtLicensecd1.BackColor = Color.Magenta                       'ライセンスキー
                txtLicensecd2.BackColor = Color.Magenta
                txtLicensecd3.BackColor = Color.Magenta
                lblErr.Text = "ライセンスキーに誤りがあります。 - ERROR_CD(2)"
                Exit Sub
            End If

            If ProcKbn = Pc_Input Then
                ' In input mode this one key is refused with ERROR_CD(3) even when CodeCheck
                ' accepted it; in edit modes it passes.
                If Pv_Licensecd = "9999-9999-99999" Then
                    txtLicensecd1.BackColor = Color.Magenta                   'ライセンスキー
                    txtLicensecd2.BackColor = Color.Magenta
                    txtLicensecd3.BackColor = Color.Magenta
                    lblErr.Text = "ライセンスキーに誤りがあります。 - ERROR_CD(3)"
                    Exit Sub
                End If
            End If

            ' An empty name is saved only after confirmation; No returns focus to the name box
            ' without saving.
            If txtName.Text = String.Empty Then
                Dim msg As String = "お客様のお名前が入力されていませんが、よろしいですか？"
                Dim result As DialogResult = MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.No Then
                    Me.ActiveControl = txtName
                    txtName.Focus()
                    Exit Sub
                End If
            End If

            ' The file lives directly under the base path captured in Shown.
            Dim Pv_XmlFile As String = Pv_FullPath + "\" + WelratorConst.CustomerXml

            'ファイルが存在しない場合、固定文字列を出力
            If Not IO.File.Exists(Pv_XmlFile) Then

                '********************************
                '* お客様情報ファイル 新規作成 *
                '********************************
                Pr_Xml = New IO.StreamWriter(Pv_XmlFile, False)
                ' Template for a missing file: one Customer element with empty Code and Name,
                ' Count 1 and a fixed Term. ReadXml below therefore finds the table and row it
                ' edits.
                Dim Pv_XmlData As String = ""
                Pv_XmlData &= "<?xml version=""1.0"" standalone=""yes""?>" & vbCrLf
                Pv_XmlData &= "<Customer>" & vbCrLf
                Pv_XmlData &= "  <Code></Code>" & vbCrLf
                Pv_XmlData &= "  <Name></Name>" & vbCrLf
                Pv_XmlData &= "  <Count>1</Count>" & vbCrLf
                Pv_XmlData &= "  <Term>41384168310963512359065498901199140164926126946040351684084063568270540325790920</Term>" & vbCrLf
                Pv_XmlData &= "</Customer>"
                Pr_Xml.Write(Pv_XmlData)
                ' Closed and cleared before ReadXml opens the same file, so Finally does not close
                ' it a second time.
                Pr_Xml.Close()
                Pr_Xml = Nothing
            End If

            'DataSetにxmlを読込み
            Dim Pv_ds As New DataSet
            Dim Pv_dt As DataTable
            ' ReadXml infers a table named after the Customer element, with its child elements as
            ' columns.
            Pv_ds.ReadXml(Pv_XmlFile)
            Pv_dt = Pv_ds.Tables("Customer")

            'XMLファイル項目チェック
            If Not WelratorFunc.XmlCheck(Pv_dt, WelratorConst.CustomerXml) Then
                Dim msg1 As String = "「連動くん」Pro の様式設定ファイル「" + Pv_XmlFile + "」の形式に誤りがあります。" + vbCrLf + vbCrLf _
                                   + "上記ファイルを削除してライセンス登録をやり直してください。"
                MessageBox.Show(msg1, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RetCd = Pc_Error
                Me.Hide()
                Exit Sub
            End If

            ' Only the first row is changed; Term keeps whatever value was read, whether from the
            ' template or an existing file.
            With Pv_dt.Rows(0)
                '******************************
                '* お客様情報 書込み          *
                '******************************
                .Item("Code") = Pv_Licensecd                                'お客様コード
                .Item("Name") = txtName.Text                                'お客様名
                .Item("Count") = Pv_Count                                   'ライセンス数
            End With

            ' WriteXml rewrites the whole file from the DataSet, including the untouched Term.
            Pv_ds.WriteXml(Pv_XmlFile)

            ' Cleared so that another OK without new edits simply closes with OK.
            Pv_Update = False

            '完了メッセージ
            MessageBox.Show("お客様情報の登録が完了しました。", "　完了メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' After a save the dialog stays open and returns to the read-only view, showing the
            ' data reloaded from the file.
            FormReset()

        Catch ex As Exception
            ' Any failure while validating, reading or writing ends the dialog with Error.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetCd = Pc_Error
            Me.Hide()
        Finally
            '*******************************************************************************
            '*　終了処理
            '*******************************************************************************
            If Not Pr_Xml Is Nothing Then
                ' Pr_Xml is non-Nothing here only when an exception occurred between opening the
                ' template writer and its explicit Close.
                Pr_Xml.Close()
            End If

        End Try

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：キャンセルボタン押下
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/07/03][初版] 新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub btnCansel_Click(sender As System.Object, e As System.EventArgs) Handles btnCansel.Click

        ' In input mode Cancel means no license, so the user must confirm; answering No keeps the
        ' dialog open. Other modes cancel immediately.
        If ProcKbn = Pc_Input Then
            Dim msg As String = "ライセンス確認ができませんでした。" + vbCrLf + vbCrLf _
                              + "「連動くん」Pro をご利用いただけませんが、よろしいですか？"
            Dim result As DialogResult = MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.No Then
                Exit Sub
            End If
        End If

        'ダイアログキャンセル
        RetCd = Pc_Cansel
        ' The form is only hidden, so the caller reads Cansel from RetCd afterwards.
        Me.Hide()

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：フォーム クリア処理
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/02/08][v413]    新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub FormClear()

        ' Runs from Load, so ProcKbn must be set before the form is shown or the mode check below
        ' fails.
        Me.StartPosition = FormStartPosition.CenterScreen           '表示位置

        Text = "「連動くん」Pro バージョン情報"                     'フォームタイトル
        lblErr.Text = String.Empty                                  'ライセンスキーエラーメッセージ

        ' Fixed label positions are restored every time the form loads.
        lblLicense.Left = 150
        lblLicense.Top = 60
        lblName.Left = 150
        lblName.Top = 90

        ' Default title, which Shown may replace for the placeholder or the special key.
        lblTitle.Text = "「連動くん」Pro をお買い上げいただき、誠にありがとうございます。"

        '*******************************
        '* ライセンスキー変更より起動  *
        '*******************************
        If ProcKbn = Pc_Input Then
            ' Input mode keeps Cancel and OK at their designer positions.
            lblMsg.Text = "ライセンスキーとお客様名をご入力ください。"
        ElseIf ProcKbn = Pc_Show Then
            '*******************************
            '* バージョン情報メニューより  *
            '*******************************
            lblMsg.Text = String.Empty
            ' Show mode has nothing to cancel, so Cancel is hidden and OK sits at 225/220, the
            ' same place FormReset uses.
            btnCansel.Visible = False
            btnOK.Top = 225
            btnOK.Left = 220
        Else
            ' Any other ProcKbn, Pc_Update included, is reported, and the form is hidden with
            ' RetCd set to Error.
            Dim msg As String = "パラメタエラー：" + CStr(ProcKbn) + vbCrLf + vbCrLf _
                              + "処理区分が不正です。"
            MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetCd = Pc_Error
            Me.Hide()
        End If

    End Sub

    ' *****************************************************************************************************
    ' * 機能      ：フォーム リセット処理
    ' *====================================================================================================
    ' * 機能詳細  ：
    ' *
    ' * 更新履歴  ：[v05.00][2014/01/16][初版]    新規作成
    ' *
    ' *****************************************************************************************************
    Private Sub FormReset()

        ' Rebuilds the read-only view after a save. Unlike the non-input branch of Shown, it
        ' reloads customer info, so the labels and Pv_Licensecd reflect the file just written.
        lblTitle.Text = "「連動くん」Pro をお買い上げいただき、誠にありがとうございます。"
        lblMsg.Text = String.Empty
        lblErr.Text = String.Empty

        btnCansel.Visible = False
        btnOK.Top = 225
        btnOK.Left = 220

        'お客様情報取得
        Dim Pv_Code As String = String.Empty      'お客様コード
        Dim Pv_Name As String = String.Empty      'お客様名
        Dim Pv_Count As Integer = 0               'ライセンス数
        Dim Pv_Term As String = String.Empty      'ライセンス期限
        ' Same placeholder fallback as Shown when the customer info cannot be read.
        If (WelratorFunc.GetCustomerInfo(Pv_Code, Pv_Name, Pv_Count, Pv_Term) = False) Then
            Pv_Code = "登録はここをダブルクリック！"
            Pv_Name = "無料版（一部制限付き）"
            Pv_Count = 1
            Pv_Term = "29991231"
            Pv_Licensecd = String.Empty
        Else
            Pv_Licensecd = Pv_Code
        End If
        If Pv_Licensecd = "9999-9999-99999" Or Pv_Licensecd = String.Empty Then
            lblTitle.Text = "「連動くん」Pro をご利用いただき、ありがとうございます。"
        End If

        ' Same yyyyMMdd-to-slash conversion and no-limit terms as Shown.
        Dim Pv_LimitTerm As String = Mid(Pv_Term, 1, 4) + "/" + Mid(Pv_Term, 5, 2) + "/" + Mid(Pv_Term, 7, 2)
        If Pv_Term = "20991231" Or Pv_Term = "29991231" Then
            Pv_LimitTerm = "期限はありません"
        End If

        '***********************
        '* ライセンス情報表示  *
        '***********************
        '非表示
        txtLicensecd1.Enabled = False                        'ライセンスキー
        txtLicensecd2.Enabled = False
        txtLicensecd3.Enabled = False
        txtName.Enabled = False                             'お客様名
        txtLicensecd1.Visible = False
        txtLicensecd2.Visible = False
        txtLicensecd3.Visible = False
        txtName.Visible = False
        ' Edit boxes are hidden and disabled and the labels return, so a further edit again needs
        ' a double-click.
        lblLicense.Visible = True
        lblName.Visible = True

        txtLicensecd1.Text = String.Empty
        txtLicensecd2.Text = String.Empty
        txtLicensecd3.Text = String.Empty
        lblLicense.Text = Pv_Code
        lblName.Text = Pv_Name
        lblCount.Text = CStr(Pv_Count)                      'ライセンス数
        lblLimit.Text = Pv_LimitTerm                        'ご利用期限
        lblVersion.Text = WelratorConst.Version                'バージョン
        ' Focus returns to OK, which now just closes the dialog with OK because Pv_Update was
        ' cleared after the save.
        Me.ActiveControl = btnOK
        btnOK.Focus()

    End Sub
End Class
