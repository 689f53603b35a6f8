' Holds fixed settings and shared helpers for a desktop tool. WelratorConst exposes read-only
' names, file extensions, colors, labels and special customer codes, and WelratorFunc offers
' string slicing, number and date checks, spreadsheet column conversion, a file-in-use probe and
' readers and writers for XML settings files kept beside the executable. Each settings path starts
' from GetBasePath, each XML file is loaded into a DataSet, its table goes through XmlCheck for
' required columns, and only then is row 0 read or written. GetCustomerInfo reports through ByRef
' arguments plus its Boolean, with name carrying the reason on failure, while SystemIniCopy
' creates the style files from defaults so the image-file helpers have a file to read.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
''' <summary>
''' Read-only values shared across the program; every property returns a literal, so nothing here
''' holds state.
''' </summary>
Public Class WelratorConst
    Public Shared ReadOnly Property Version As String
        Get
            Return "Ver1.1"
        End Get
    End Property

    ''' <summary>
    ''' Returned as a fixed 1; GetCustomerInfo also forces licence to 1 for one special code.
    ''' </summary>
    Public Shared ReadOnly Property UsedLimit As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Customer settings file name, joined to GetBasePath by GetCustomerInfo and also used as the
    ''' XmlCheck case key for that file.
    ''' </summary>
    Public Shared ReadOnly Property CustomerXml As String
        Get
            Return "Customer.xml"
        End Get
    End Property

    ''' <summary>
    ''' Leading and trailing backslashes let this be placed between a base folder and a file name
    ''' without adding separators.
    ''' </summary>
    Public Shared ReadOnly Property DefPath As String
        Get
            Return "\def\"
        End Get
    End Property

    ''' <summary>
    ''' Extension for files kept under DefPath.
    ''' </summary>
    Public Shared ReadOnly Property DefMdf As String
        Get
            Return ".ibs"
        End Get
    End Property

    ''' <summary>
    ''' Name suffixes that tell tab-separated output from comma-separated output; TabMdf and
    ''' CommaMdf give the matching extensions.
    ''' </summary>
    Public Shared ReadOnly Property TabFile As String
        Get
            Return "_tab"
        End Get
    End Property

    Public Shared ReadOnly Property CommaFile As String
        Get
            Return "_com"
        End Get
    End Property

    Public Shared ReadOnly Property LicenseFile As String
        Get
            Return "license.xml"
        End Get
    End Property

    ''' <summary>
    ''' Extensions paired with TabFile and CommaFile.
    ''' </summary>
    Public Shared ReadOnly Property TabMdf As String
        Get
            Return ".txt"
        End Get
    End Property
    Public Shared ReadOnly Property CommaMdf As String
        Get
            Return ".csv"
        End Get
    End Property

    ''' <summary>
    ''' Always empty, so callers get a blank default file name.
    ''' </summary>
    Public Shared ReadOnly Property Dm_txtFileName As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Combo-box entry text meaning "add new"; the leading space is part of the value, so compare
    ''' against this property rather than a retyped literal.
    ''' </summary>
    Public Shared ReadOnly Property Cmb_AddNew As String
        Get
            Return " ※新規に追加する"
        End Get
    End Property

    ''' <summary>
    ''' Color used to flag input errors; the two Ivory colors below mark the style selector and
    ''' file-name input.
    ''' </summary>
    Public Shared ReadOnly Property Error_Color As Color
        Get
            Return Color.Magenta
        End Get
    End Property

    Public Shared ReadOnly Property cmbStyleSelect_Color As Color
        Get
            Return Color.Ivory
        End Get
    End Property

    Public Shared ReadOnly Property txtFileName_Color As Color
        Get
            Return Color.Ivory
        End Get
    End Property


    ''' <summary>
    ''' Labels for the three definition kinds: cell position, fixed value and numbering.
    ''' </summary>
    Public Shared ReadOnly Property Def_Cell As String
        Get
            Return "セル位置"
        End Get
    End Property
    Public Shared ReadOnly Property Def_Cons As String
        Get
            Return "固定値"
        End Get
    End Property
    Public Shared ReadOnly Property Def_Numb As String
        Get
            Return "ナンバリング"
        End Get
    End Property


    ''' <summary>
    ''' Special customer codes in the same four-four-five shape as the Code read from the customer
    ''' file.
    ''' </summary>
    Public Shared ReadOnly Property Free_Cust As String
        Get
            Return "zzzz-zzzz-zzzzz"
        End Get
    End Property
    ''' <summary>
    ''' GetCustomerInfo compares Code against this same text and then sets licence to 1.
    ''' </summary>
    Public Shared ReadOnly Property Limit_Cust As String
        Get
            Return "9999-9999-99999"
        End Get
    End Property
    Public Shared ReadOnly Property Test_Cust As String
        Get
            Return "0000-0000-0000I"
        End Get
    End Property

    ''' <summary>
    ''' Mode keys naming the head and body sections.
    ''' </summary>
    Public Shared ReadOnly Property Head_Mode As String
        Get
            Return "Head"
        End Get
    End Property
    Public Shared ReadOnly Property Body_Mode As String
        Get
            Return "Body"
        End Get
    End Property

End Class
''' <summary>
''' Stateless helpers; every member is Shared and reads or writes only its arguments and files under
''' GetBasePath.
''' </summary>
Public Class WelratorFunc

    ''' <summary>
    ''' Returns the folder of the entry assembly, which every settings path in this class is built
    ''' from; returns an empty string when there is no entry assembly, and a path then starting with
    ''' a backslash points at the root of the current drive.
    ''' </summary>
    Shared Function GetBasePath() As String
        Try

            Dim DefPath As String = String.Empty

            ' GetEntryAssembly returns Nothing when the process was not started from a managed
            ' executable, hence the empty branch below.
            Dim asm As System.Reflection.Assembly = _
                System.Reflection.Assembly.GetEntryAssembly()
            If asm Is Nothing Then
            Else
                DefPath = Path.GetDirectoryName(asm.Location)
            End If

            Return DefPath

        Catch ex As Exception
            Throw
        Finally
        End Try

    End Function

    ''' <summary>
    ''' 数値判定：string
    ''' </summary>
    ''' <param name="stTarget">チェック値</param>
    ''' <returns>変換結果（True=数値、False=数値以外）</returns>
    ''' <remarks></remarks>
    Overloads Shared Function IsNumeric(ByVal stTarget As String) As Boolean
        ' NumberStyles.Any with a Nothing provider uses the current culture, so thousands
        ' separators, currency symbols, exponents and parentheses all pass; "1,5e3" or "(12)" can
        ' count as numeric. The parsed value is discarded.
        Return (Double.TryParse(stTarget, _
        Globalization.NumberStyles.Any, Nothing, 0))
    End Function

    ''' <summary>
    ''' 数値判定：object
    ''' </summary>
    ''' <param name="oTarget">チェック値</param>
    ''' <returns>変換結果（True=数値、False=数値以外）</returns>
    ''' <remarks></remarks>
    Overloads Shared Function IsNumeric(ByVal oTarget As Object) As Boolean
        ' oTarget must not be Nothing, because ToString is called on it; the string overload then
        ' does the test.
        Return IsNumeric(oTarget.ToString)
    End Function

    ''' <summary>
    ''' Left 関数
    ''' </summary>
    ''' <param name="stTarget">チェック値</param>
    ''' <param name="iLength">チェック桁数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function Left(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Returns the whole string when it is shorter than iLength, so Left("AB", 5) gives "AB";
        ' stTarget must not be Nothing and iLength must not be negative.
        If stTarget.Length >= iLength Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Mid 関数
    ''' </summary>
    ''' <param name="stTarget">チェック値</param>
    ''' <param name="iStart">チェック開始</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer) As String
        ' iStart is 1-based like the VB function: Mid("ABCD", 2) gives "BCD", and a start past the
        ' end gives empty; iStart below 1 makes Substring throw.
        If stTarget.Length >= iStart Then
            Return stTarget.Substring(iStart - 1)
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Mid 関数
    ''' </summary>
    ''' <param name="stTarget">チェック値</param>
    ''' <param name="iStart">チェック開始</param>
    ''' <param name="iLength">チェック桁数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String
        ' Clips to the end instead of throwing: Mid("ABCD", 3, 5) gives "CD" because 3+5-1 exceeds
        ' the length of 4, while Mid("ABCD", 2, 2) gives "BC".
        If stTarget.Length >= iStart Then
            If stTarget.Length >= (iStart + iLength - 1) Then
                Return stTarget.Substring(iStart - 1, iLength)
            Else
                Return stTarget.Substring(iStart - 1)
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Right 関数
    ''' </summary>
    ''' <param name="stTarget">チェック値</param>
    ''' <param name="iLength">チェック桁数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Takes the last iLength characters, so Right("ABCD", 2) gives "CD"; a shorter string is
        ' returned whole.
        If stTarget.Length >= iLength Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' 現在日時取得
    ''' </summary>
    ''' <returns>YYYYMMDDhhmmss形式日時</returns>
    ''' <remarks></remarks>
    Shared Function GetNowDateTime() As String

        ' HH gives a 24-hour clock, so the result always has 14 digits and sorts in time order,
        ' e.g. 20100302153005.
        Return DateTime.Now.ToString("yyyyMMddHHmmss")

    End Function

    ''' <summary>
    ''' ■日付のチェック
    ''' </summary>
    ''' <param name="Hizuke">対象文字列</param>
    ''' <returns>True=正常、False=異常</returns>
    ''' <remarks></remarks>
    Shared Function CheckDate8(ByVal Hizuke As String) As Boolean

        ' 戻り値：日付でない場合はfalse を返す 
        Dim bRet As Boolean = False
        ' Hizuke must not be Nothing, or the Length test throws and the error is rethrown.
        Dim dateResult As Date
        Try

            ' 8桁でない場合
            If Hizuke.Length <> 8 Then
                ' Exit Try leaves bRet False, so every rejected input returns False rather than
                ' throwing.
                Exit Try
            End If

            ' 空の場合
            If Hizuke.Equals(String.Empty) = True Then
                Exit Try
            End If

            ' 一先ず/区切りの年月日形式としてパースを試み、パースできればOKとする
            Hizuke = Mid(Hizuke, 1, 4) & "/" _
                            & Mid(Hizuke, 5, 2) & "/" _
                            & Mid(Hizuke, 7, 2)
            ' TryParse uses the current culture on the rebuilt yyyy/MM/dd text, so "20100230"
            ' becomes "2010/02/30" and fails, returning False.
            If Date.TryParse(Hizuke, dateResult) = True Then

                ' パースできた場合
                bRet = True

            Else
                Exit Try

            End If

        Catch ex As Exception
            Throw
        Finally
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' 年月日変換:和暦年月日変換(YYYY整形)/日付編集　(例)20100302 → 平成22年03月02日
    ''' </summary>
    ''' <param name="Hizuke">対象文字列（西暦年(4桁)月(2桁)・日(2桁)）</param>
    ''' <returns>戻り値：対象文字列（和暦年月日）</returns>
    ''' <remarks></remarks>
    Shared Function ConvDate(ByVal Hizuke As String) As String

        ' Empty input, any length other than 8 and an impossible date all return an empty string
        ' instead of throwing.
        If Hizuke.Equals(String.Empty) = True Then
            Return String.Empty
        End If

        If Hizuke.Length <> 8 Then
            Return String.Empty
        End If

        ' Left and Mid here are this class's own helpers; IsDate is the Visual Basic runtime
        ' check, which keeps New Date below from receiving an invalid month or day.
        If IsDate(Left(Hizuke, 4) & "/" _
                            & Mid(Hizuke, 5, 2) & "/" _
                            & Mid(Hizuke, 7, 2)) = False Then
            Return String.Empty
        End If

        ' Replacing the calendar on a ja-JP culture makes the format string below print the era
        ' name (gg) and the year within that era (yy) instead of the Western year.
        Dim ci As New System.Globalization.CultureInfo("ja-JP", True)
        ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar

        Dim yyyy As Integer = CInt(Left(Hizuke, 4))
        Dim mm As Integer = CInt(Mid(Hizuke, 5, 2))
        Dim dd As Integer = CInt(Mid(Hizuke, 7, 2))
        Dim chkDate As Date
        chkDate = New Date(yyyy, mm, dd)
        Return chkDate.ToString("ggyy年MM月dd日", ci)

    End Function

    ''' <summary>
    ''' 列番号（数値）をアルファベットに変換
    ''' </summary>
    ''' <param name="column">列番号（数値）</param>
    ''' <returns>列番号（アルファベット）</returns>
    ''' <remarks></remarks>
    Public Shared Function ColNumToAlp(column As Integer) As String
        Try
            ' Zero maps to an empty string; otherwise the loop builds letters from the last one
            ' leftwards.
            If column = 0 Then
                ColNumToAlp = String.Empty
                Exit Function
            End If
            Dim n As Integer = 26
            Dim ret As String = String.Empty
            Do
                ' (column - 1) Mod 26 gives 0 for A through 25 for Z, so 26 gives Z and 27 gives
                ' A; the new letter is put in front of what was built so far.
                ret = Chr(Asc("A"c) + (column - 1) Mod n) + ret
                If (column <= n) Then Exit Do
                ' Moves to the next place: for 27, Ceiling((27-26)/26) = 1 gives "AA"; for 52 it
                ' gives 1 and "AZ"; for 703 it gives 27, then 1, ending as "AAA".
                column = CInt(Math.Ceiling((column - n) / n))
            Loop
            ColNumToAlp = ret
        Catch ex As Exception
            ' The function value is set before the rethrow, so callers only see the exception, not
            ' "Err".
            ColNumToAlp = "Err"
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' 列アルファベットを列番号(数値)に変換
    ''' </summary>
    ''' <param name="column">列番号（アルファベット）</param>
    ''' <returns>列番号（数値）</returns>
    ''' <remarks></remarks>
    Public Shared Function ColAlpToNum(column As String) As Integer
        Try

            ' 前後の半角スペースの除去
            column = Trim(column)

            ' Blank input, more than three characters or any non-letter among them all return 0,
            ' so 0 means "not a column".
            If column = String.Empty Then
                ColAlpToNum = 0
                Exit Function
            End If
            Dim len As Integer = column.Length

            ' 文字数が３より大きい場合
            If len > 3 Then
                ColAlpToNum = 0
                Exit Function
            End If

            ' 英文字以外の場合
            Dim ch As Char = Mid(column, 1, 1)
            If ("A"c <= ch AndAlso ch <= "Z"c) OrElse ("a"c <= ch AndAlso ch <= "z"c) Then
                ' 英文字の場合
            Else
                ' 英文字以外の場合は要求されていないデータなので０を返す
                ColAlpToNum = 0
                Exit Function
            End If

            ' ２文字目の判定
            If len > 1 Then
                ch = Mid(column, 2, 1)
                If ("A"c <= ch AndAlso ch <= "Z"c) OrElse ("a"c <= ch AndAlso ch <= "z"c) Then
                    ' ２文字目がアルファベットの場合は正しい
                Else
                    ' ２文字目がアルファベット以外を除外する
                    ColAlpToNum = 0
                    Exit Function
                End If
            End If

            ' ３文字目の判定
            If len > 2 Then
                ch = Mid(column, 3, 1)
                If ("A"c <= ch AndAlso ch <= "Z"c) OrElse ("a"c <= ch AndAlso ch <= "z"c) Then
                    ' ３文字目がアルファベットの場合は正しい
                Else
                    ' ３文字目がアルファベット以外を除外する
                    ColAlpToNum = 0
                    Exit Function
                End If
            End If

            ' Zero-padding column
            column = column.PadLeft(3, "0"c)
            Dim sum As Integer = 0
            Dim cs(2) As String
            ' Stored in reverse so cs(0) is the last letter and carries weight 1, cs(1) weight 26
            ' and cs(2) weight 676.
            cs(2) = Mid(column, 1, 1)
            cs(1) = Mid(column, 2, 1)
            cs(0) = Mid(column, 3, 1)
            Dim rate As Integer = 1
            ' Example for "ab": padded to "0ab", B adds 2×1, A adds 1×26, "0" adds 0, giving 28,
            ' the inverse of ColNumToAlp(28) = "AB". The largest result, for "ZZZ", is 18278.
            For i As Integer = 0 To 2
                cs(i) = cs(i).ToUpper()

                Select Case cs(i)
                    Case "A"
                        sum = sum + rate * 1
                    Case "B"
                        sum = sum + rate * 2
                    Case "C"
                        sum = sum + rate * 3
                    Case "D"
                        sum = sum + rate * 4
                    Case "E"
                        sum = sum + rate * 5
                    Case "F"
                        sum = sum + rate * 6
                    Case "G"
                        sum = sum + rate * 7
                    Case "H"
                        sum = sum + rate * 8
                    Case "I"
                        sum = sum + rate * 9
                    Case "J"
                        sum = sum + rate * 10
                    Case "K"
                        sum = sum + rate * 11
                    Case "L"
                        sum = sum + rate * 12
                    Case "M"
                        sum = sum + rate * 13
                    Case "N"
                        sum = sum + rate * 14
                    Case "O"
                        sum = sum + rate * 15
                    Case "P"
                        sum = sum + rate * 16
                    Case "Q"
                        sum = sum + rate * 17
                    Case "R"
                        sum = sum + rate * 18
                    Case "S"
                        sum = sum + rate * 19
                    Case "T"
                        sum = sum + rate * 20
                    Case "U"
                        sum = sum + rate * 21
                    Case "V"
                        sum = sum + rate * 22
                    Case "W"
                        sum = sum + rate * 23
                    Case "X"
                        sum = sum + rate * 24
                    Case "Y"
                        sum = sum + rate * 25
                    Case "Z"
                        sum = sum + rate * 26
                End Select

                ' Each place is worth 26 times the one to its right, the letters counting 1 to 26
                ' with no zero digit.
                rate = rate * 26
            Next
            ColAlpToNum = sum
        Catch ex As Exception
            ' Set before the rethrow, so callers only see the exception.
            ColAlpToNum = -1
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' オープンチェック
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    Shared Function OpenCheck(ByVal filename As String) As Integer
        ' Returns 0 when the name is empty, the file does not exist or the renames succeed, 1 when
        ' the file is treated as already open, and -1 for other failures, which are also rethrown.
        OpenCheck = 1
        Try
            If filename <> String.Empty Then
                If File.Exists(filename) Then 'ファイル存在 
                    ' A file held open by another process cannot be renamed, so this move fails
                    ' when the file is in use. When it succeeds, the second move puts the file
                    ' back under its name. The temporary name is new each time, so no file left
                    ' under it can make the move fail.
                    Dim BakFile As String = filename & "." & Guid.NewGuid().ToString("N")
                    File.Move(filename, BakFile)
                    File.Move(BakFile, filename)
                End If
            End If
            OpenCheck = 0
        Catch ex As IOException
            ' The Visual Basic Err object is filled from the caught exception; only numbers 55 or
            ' 57 are read as "already open" and return 1 without throwing, while other I/O errors
            ' rethrow.
            If Err.Number = 55 Or Err.Number = 57 Then 'すでに開いている
                OpenCheck = 1
            Else
                OpenCheck = -1
                Throw
            End If
        Catch ex As Exception
            OpenCheck = -1
            Throw
        Finally
        End Try
    End Function

    ' お客様情報取得
    Shared Function GetCustomerInfo(ByRef code As String, ByRef name As String, ByRef licence As Integer, ByRef limit As String) As Boolean
        ' name starts as an error message so a False result always leaves a reason in name; code,
        ' licence and limit are only written once reading gets that far.
        GetCustomerInfo = False
        name = "お客様登録ファイル不正"
        Try

            ' ファイルの存在
            Dim ReadFile As String = WelratorFunc.GetBasePath() & "\" & WelratorConst.CustomerXml
            If File.Exists(ReadFile) = False Then
                name = "お客様登録ファイルなし"
                Exit Try
            End If

            Dim dsxml As New DataSet()
            dsxml.ReadXml(ReadFile)
            ' dtxml is Nothing when the file has no Customer table, and XmlCheck then throws on
            ' dt.Columns, which is rethrown here.
            Dim dtxml As DataTable = dsxml.Tables("Customer")

            ' XmlCheck checks "Name" while the next lines read "name"; DataTable column lookups
            ' fall back to a case-insensitive match, so both find the same column.
            If WelratorFunc.XmlCheck(dtxml, WelratorConst.CustomerXml) = False Then
                name = "お客様登録ファイル形式不正"
                Exit Try
            End If

            ' Only the first row is used; a table with columns but no rows makes Rows(0) throw.
            code = dtxml.Rows(0).Item("Code").ToString()
            name = dtxml.Rows(0).Item("name").ToString()
            ' IsNumeric accepts "1.5", but Integer.TryParse then fails and writes 0 into licence,
            ' so any non-integer Count ends as 0.
            If IsNumeric(dtxml.Rows(0).Item("Count").ToString()) = True Then
                Dim bRet As Boolean = Integer.TryParse(dtxml.Rows(0).Item("Count").ToString(), licence)
            Else
                licence = 0
            End If

            ' 使用期限
            Dim term As String = dtxml.Rows(0).Item("Term").ToString()

            ' Term must be at least 80 characters and hold fixed digits at nine fixed positions;
            ' any mismatch returns False with name set to the evaluation-version message, after
            ' code and licence were already written.
            If term.Length < 80 Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(79, 1) <> "0" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(52, 1) <> "1" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(39, 1) <> "2" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(65, 1) <> "2" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(13, 1) <> "3" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(71, 1) <> "3" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(0, 1) <> "4" Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If term.Substring(26, 1) <> "9" Then
                name = "使用期限付き評価版"
                Exit Try
            End If

            ' limit is "20" followed by six characters taken one at a time from fixed positions of
            ' Term, giving an eight-character yyyyMMdd text such as 20251231.
            limit = "20"
            limit = limit & term.Substring(38, 1)
            limit = limit & term.Substring(11, 1)
            limit = limit & term.Substring(29, 1)
            limit = limit & term.Substring(42, 1)
            limit = limit & term.Substring(8, 1)
            limit = limit & term.Substring(1, 1)

            If limit.Equals(String.Empty) = True Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            If limit.Length <> 8 Then
                name = "使用期限付き評価版"
                Exit Try
            End If
            ' The assembled text must form a real date; when it does not, limit still keeps the
            ' rejected value and the result is False.
            If IsDate(Left(limit, 4) & "/" _
                            & Mid(limit, 5, 2) & "/" _
                            & Mid(limit, 7, 2)) = False Then
                name = "使用期限付き評価版"
                Exit Try
            End If

            ' This literal equals WelratorConst.Limit_Cust. That code always gets licence 1,
            ' whatever Count says.
            If code = "9999-9999-99999" Then
                licence = 1
            End If

            ' True only when the file exists, passes XmlCheck and Term passes every check above.
            GetCustomerInfo = True

        Catch ex As Exception
            Throw
        Finally
        End Try
    End Function

    ' イメージファイル取得
    Shared Function GetImageFile() As String

        ' Returns an empty string when the style file is missing or fails XmlCheck; otherwise a
        ' full path under GetBasePath.
        GetImageFile = String.Empty
        Try
            ' ファイルの存在
            Dim FormFile As String = WelratorFunc.GetBasePath() & "\WelratorConst.FormStyleXml"
            If File.Exists(FormFile) = False Then
                Exit Try
            End If

            Dim dsxml As New DataSet()
            dsxml.ReadXml(FormFile)
            ' As in GetCustomerInfo, a missing table leaves dtxml Nothing and XmlCheck throws,
            ' which is rethrown.
            Dim dtxml As DataTable = dsxml.Tables("Form_Style")

            If WelratorFunc.XmlCheck(dtxml, "WelratorConst.FormStyleXml") = False Then
                Exit Try
            End If

            ' イメージファイル取得処理
            Dim imgFile As String = dtxml.Rows(0).Item("ImageFile").ToString()

            ' An empty entry and an entry whose file is not on disk both fall back to the default
            ' name; that fallback path is returned without checking it exists.
            If imgFile = String.Empty Then
                imgFile = "WelratorConst.ImageFile"
            End If
            If File.Exists(WelratorFunc.GetBasePath() & "\" & imgFile) = False Then
                imgFile = "WelratorConst.ImageFile"
            End If
            GetImageFile = WelratorFunc.GetBasePath() & "\" & imgFile

        Catch ex As Exception
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Stores fileid as the ImageFile value of row 0 and saves the whole DataSet back over the same
    ''' file; returns False without writing when the file is missing or fails XmlCheck.
    ''' </summary>
    Shared Function SetImageFile(ByVal fileid As String) As Boolean
        SetImageFile = False
        Try
            ' ファイルの存在
            Dim ReadFile As String = WelratorFunc.GetBasePath() & "\WelratorConst.FormStyleXml"
            If File.Exists(ReadFile) = False Then
                Exit Try
            End If

            Dim dsxml As New DataSet()
            dsxml.ReadXml(ReadFile)
            Dim dtxml As DataTable = dsxml.Tables("Form_Style")

            If WelratorFunc.XmlCheck(dtxml, "WelratorConst.FormStyleXml") = False Then
                Exit Try
            End If

            ' fileid is stored as given; GetImageFile later joins it to GetBasePath, so it is
            ' expected to be relative to the executable folder.
            dtxml.Rows(0).Item("ImageFile") = fileid
            ' WriteXml with no mode writes data without a schema, replacing the file's content
            ' with the current DataSet.
            dsxml.WriteXml(ReadFile)
            SetImageFile = True

        Catch ex As Exception
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Creates the two working style files by copying their defaults when they are absent; existing
    ''' files are left untouched, so user changes survive.
    ''' </summary>
    Shared Function SystemIniCopy() As Boolean
        SystemIniCopy = False
        Try
            '// アテナ作成ファイル作成
            Dim AtenaStyle As String = WelratorFunc.GetBasePath() & "\WelratorConst.AtenaStyleXml"
            ' Handled in order: when the first default is missing a message is shown and False
            ' returned before the second file is looked at.
            If File.Exists(AtenaStyle) = False Then
                Dim SrcFile As String = WelratorFunc.GetBasePath() & "\WelratorConst.StdStyleXml"
                If File.Exists(SrcFile) = False Then
                    '// 既定ファイルがない場合は異常終了
                    MsgBox("［！］標準設定ファイル「WelratorConst.StdStyleXml」が存在しません")
                    Exit Try
                End If
                ' Overwrite is True, so a file created between the existence check and the copy is
                ' replaced instead of making Copy throw.
                File.Copy(SrcFile, AtenaStyle, True)
            End If
            '// オリジナル作成ファイル作成
            Dim FormFile As String = GetBasePath() & "\WelratorConst.FormStyleXml"
            If File.Exists(FormFile) = False Then
                Dim SrcFile As String = WelratorFunc.GetBasePath() & "\WelratorConst.OrgFormXml"
                If File.Exists(SrcFile) = False Then
                    '// 既定ファイルがない場合は異常終了
                    MsgBox("［！］オリジナル設定ファイル「WelratorConst.OrgFormXml」が存在しません")
                    Exit Try
                End If
                File.Copy(SrcFile, FormFile, True)
            End If
            '// 上記以外の場合
            SystemIniCopy = True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks only that the required columns exist for the named file; rows and values are not
    ''' examined, so an empty table passes.
    ''' </summary>
    Shared Function XmlCheck(ByVal dt As DataTable, XmlName As String) As Boolean
        XmlCheck = False
        Try
            ' XmlName picks the column set; it must match a Case label exactly, including the
            ' CustomerXml value, and dt must not be Nothing.
            Select Case XmlName
                Case "WelratorConst.AtenaStyleXml", "WelratorConst.StdStyleXml"
                    If dt.Columns.Contains("No") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Name") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item0") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item1") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item2") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item3") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item4") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item5") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item6") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item7") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item8") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item9") = False Then
                        Exit Try
                    End If
                Case WelratorConst.CustomerXml
                    If dt.Columns.Contains("Code") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Name") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Count") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Term") = False Then
                        Exit Try
                    End If
                Case "WelratorConst.FormStyleXml", "WelratorConst.OrgFormXml"
                    If dt.Columns.Contains("BackColor") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("TitleColor") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button1Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button2Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button3Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button4Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button5Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Button6Color") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Item5") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("LastInNo") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("LastInFile") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("LastOutNo") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("LastOutFile") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("ImageFile") = False Then
                        Exit Try
                    End If
                Case "WelratorConst.MailStyleXml"
                    If dt.Columns.Contains("MailServer") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("PortNo") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("MailAddress") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Attestation") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Account") = False Then
                        Exit Try
                    End If
                    If dt.Columns.Contains("Password") = False Then
                        Exit Try
                    End If
                ' Any other name returns False.
                Case Else
                    Exit Try
            End Select
            ' Reached only when every required column for the chosen case was found.
            XmlCheck = True
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
