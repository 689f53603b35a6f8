Namespace Global.System.Windows.Forms
    ''' <summary>
    ''' Not on Windows: the Clipboard members the setup grid's copy and paste call. Mono gives the
    ''' text of the Text format as Latin-1, so Japanese text turns into "?"; here Text is read as
    ''' Unicode text. Declared in the program, it takes precedence over the one of
    ''' System.Windows.Forms, which it reaches through Microsoft.VisualBasic's Computer.Clipboard.
    ''' </summary>
    Friend NotInheritable Class Clipboard
        Private Shared ReadOnly Real As MyServices.ClipboardProxy = New Microsoft.VisualBasic.Devices.Computer().Clipboard

        Public Shared Sub SetDataObject(ByVal data As Object)
            If TypeOf data Is DataObject Then
                Real.SetDataObject(CType(data, DataObject))
            Else
                Real.SetText(CStr(data))
            End If
        End Sub

        Public Shared Function GetData(ByVal format As String) As Object
            Return Real.GetData(If(format = DataFormats.Text, DataFormats.UnicodeText, format))
        End Function

        Public Shared Function GetText() As String
            Return Real.GetText()
        End Function
    End Class
End Namespace
