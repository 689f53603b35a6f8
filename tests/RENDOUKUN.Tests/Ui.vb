Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms from a test under Mono: answers the modal message boxes and file
''' dialogs that the code opens, on the UI thread, in the order they appear. Message boxes are
''' answered with the next of Answers (OK when none is left) and their texts kept in Messages; file
''' dialogs choose the next of Files (Nothing cancels), and they are kept in FileDialogs
''' with the file name each offered in Offered. Any other modal form is handed to the next of Forms.
''' </summary>
Friend Class Ui
    Implements IDisposable

    Public Shared ReadOnly BasePath As String = WelratorFunc.GetBasePath()
    Public Shared ReadOnly DefPath As String = Path.Combine(BasePath, "def")
    Public Shared ReadOnly Data As String = Path.Combine(BasePath, "data")

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly FileDialogs As New List(Of FileDialog)
    Public ReadOnly Offered As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public ReadOnly Files As New Queue(Of String)
    Public ReadOnly Forms As New Queue(Of Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Timer As New Timer With {.Interval = 20}

    Public Sub New()
        Timer.Start()
    End Sub

    ''' <summary>The program's folder as a first start finds it: no def/, no Customer.xml.</summary>
    Public Shared Sub ResetBase()
        If Directory.Exists(DefPath) Then Directory.Delete(DefPath, True)
        File.Delete(Path.Combine(BasePath, "Customer.xml"))
    End Sub

    Public Shared Sub WriteDef(name As String, ParamArray lines As String())
        Directory.CreateDirectory(DefPath)
        File.WriteAllLines(Path.Combine(DefPath, name), lines, Text.Encoding.GetEncoding(932))
    End Sub

    Public Shared Function Show(Of T As Form)(form As T) As T
        form.Show()
        Pump()
        Return form
    End Function

    Public Shared Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
    End Sub

    ''' <summary>A mouse click on a control that has no PerformClick, such as the picture button.</summary>
    Public Shared Sub Click(control As Control, Optional handler As String = "OnClick")
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>A key pressed while the control has the focus: the key message goes to its window.</summary>
    Public Shared Sub Press(control As Control, key As Keys)
        Dim m As Message = Message.Create(control.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        Dim args As Object() = {m}
        control.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, args)
        Pump()
    End Sub

    Private Shared Function Field(target As Object, name As String) As Object
        Dim t As Type = target.GetType()
        Do Until t Is Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        Loop
        Return Nothing
    End Function

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Handled.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(CStr(Field(f, "msgbox_text")))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf TypeOf Field(f, "owner") Is FileDialog Then
                Handled.Add(f)
                Dim dialog As FileDialog = CType(Field(f, "owner"), FileDialog)
                FileDialogs.Add(dialog)
                Offered.Add(dialog.FileName)
                Dim choice As String = If(Files.Count > 0, Files.Dequeue(), Nothing)
                If choice Is Nothing Then
                    GetType(FileDialog).GetMethod("OnClickCancelButton", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog, {Nothing, EventArgs.Empty})
                Else
                    CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = choice
                    GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog, {Nothing, EventArgs.Empty})
                End If
            ElseIf f.Modal AndAlso Forms.Count > 0 Then
                Handled.Add(f)
                Forms.Dequeue()(f)
            Else
                Continue For
            End If
            Exit For
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class
