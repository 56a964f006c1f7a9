''' <summary>
''' The list of the main window: a ListView that shows its rows in columns.
''' </summary>
Public Class ListViewExtended
    Inherits ListView

    Public Sub New()
        View = View.Details
        FullRowSelect = True
        GridLines = True
    End Sub

End Class
