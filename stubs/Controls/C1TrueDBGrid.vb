' Stand-in for C1.Win.C1TrueDBGrid.C1TrueDBGrid, a commercial grid that no registry serves: a
' DataGridView that shows what DataSource/DataMember bind, with the members that the designer sets.
Namespace C1.Win.C1TrueDBGrid

    Public Enum TabActionEnum
        ControlNavigation
        ColumnNavigation
        GridNavigation
    End Enum

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

    Public Class C1TrueDBGrid
        Inherits DataGridView

        Public Property AlternatingRows As Boolean
        Public Property FetchRowStyles As Boolean
        Public Property FilterBar As Boolean
        Public Property GroupByCaption As String
        Public Property TabAction As TabActionEnum
        Public Property PropBag As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo

        ' As in the grid it stands for, no empty row for adding is shown.
        Public Sub New()
            AllowUserToAddRows = False
        End Sub

    End Class

End Namespace
