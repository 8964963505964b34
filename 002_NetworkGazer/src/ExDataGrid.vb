''' <summary>
''' Subclasses the Windows Forms DataGrid without adding or overriding any behavior.
''' </summary>
Public Class ExDataGrid
    Inherits System.Windows.Forms.DataGrid

End Class
