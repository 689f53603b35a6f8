''' <summary>
''' The setup screen's grid control. Nothing on the screen asks more of it than a DataGridView.
''' </summary>
Public Class DataGridViewEx
    Inherits DataGridView
End Class
