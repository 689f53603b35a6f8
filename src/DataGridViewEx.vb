''' <summary>
''' The setup screen's grid control. Nothing on the screen asks more of it than a DataGridView;
''' under Mono, stubs/DataGridViewEx.Mono.vb supplies what Mono's DataGridView lacks.
''' </summary>
Partial Public Class DataGridViewEx
    Inherits DataGridView
End Class
