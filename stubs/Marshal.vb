Namespace Global.System.Runtime.InteropServices
    ''' <summary>
    ''' Stand-in for the one Marshal member the conversion calls, not on Windows: there is no COM
    ''' here and the Excel stand-in holds no COM object, so there is nothing to release. Declared in
    ''' the program, it takes precedence over mscorlib's Marshal, whose ReleaseComObject throws for
    ''' anything but a COM wrapper.
    ''' </summary>
    Friend NotInheritable Class Marshal
        Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
            Return 0
        End Function
    End Class
End Namespace
