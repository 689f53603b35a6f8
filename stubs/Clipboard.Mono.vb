Namespace Global.System.Windows.Forms
    ''' <summary>
    ''' Not on Windows: the Clipboard members the setup grid's copy and paste call. Mono gives the
    ''' text of the Text format as Latin-1, so Japanese text turns into "?"; here Text is read as
    ''' Unicode text. Mono also marks every format of a DataObject it puts on the clipboard as a
    ''' serialized object, and from then on fails on text that another program copied, taking it for
    ''' such an object; here only the text goes there, as a plain string, which marks no format.
    ''' Declared in the program, it takes precedence over the one of System.Windows.Forms, which it
    ''' reaches through Microsoft.VisualBasic's Computer.Clipboard and, for SetDataObject, by name.
    ''' </summary>
    Friend NotInheritable Class Clipboard
        Private Shared ReadOnly Real As MyServices.ClipboardProxy = New Microsoft.VisualBasic.Devices.Computer().Clipboard
        Private Shared ReadOnly RealSetDataObject As Reflection.MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.Clipboard").GetMethod("SetDataObject", {GetType(Object)})

        Public Shared Sub SetDataObject(ByVal data As Object)
            RealSetDataObject.Invoke(Nothing, {If(TypeOf data Is DataObject, CType(data, DataObject).GetText(), CStr(data))})
        End Sub

        Public Shared Function GetData(ByVal format As String) As Object
            Return Real.GetData(If(format = DataFormats.Text, DataFormats.UnicodeText, format))
        End Function

        Public Shared Function GetText() As String
            Return Real.GetText()
        End Function
    End Class
End Namespace
