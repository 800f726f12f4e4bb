Public Class UIControlsHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Adatta la larghezza di ogni colonna al più largo tra il contenuto e l'intestazione.
    ''' </summary>
    Public Shared Sub ResizeColumns(ByVal list As ListView)
        For Each column As ColumnHeader In list.Columns
            column.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim contentWidth As Integer = column.Width
            column.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            column.Width = Math.Max(contentWidth, column.Width)
        Next
    End Sub
End Class
