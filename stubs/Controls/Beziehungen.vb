Imports System.Data.SqlClient
' Stand-in for _MyBeziehungen.Beziehungen, the linked-records list of another assembly of the same
' application: its grid lists the records linked to the record Type/KeyValue, loaded with
' dbo.sp_get_<Type>_beziehungen @<Type>nr, and a double-click on a row reports that row.
Namespace _MyBeziehungen

    Public Class Beziehungen
        Inherits UserControl

        Public Event C1Beziehungen_DoubleClicked(keyvalue As Integer, Typ As String, NewWindows As Boolean)

        Friend WithEvents C1Beziehungen As New C1.Win.C1TrueDBGrid.C1TrueDBGrid With {
            .Name = "C1Beziehungen", .Dock = DockStyle.Fill, .ReadOnly = True}

        Private m_ConnectionString As String
        Private m_Type As String
        Private m_KeyValue As Integer

        Public Property Mitarbeiternr As Integer
        Public Property TempFilePath As String

        Public Sub New()
            Controls.Add(C1Beziehungen)
        End Sub

        Public Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(value As String)
                If m_ConnectionString <> value Then m_ConnectionString = value : Laden()
            End Set
        End Property

        Public Property Type As String
            Get
                Return m_Type
            End Get
            Set(value As String)
                If m_Type <> value Then m_Type = value : Laden()
            End Set
        End Property

        Public Property KeyValue As Integer
            Get
                Return m_KeyValue
            End Get
            Set(value As Integer)
                If m_KeyValue <> value Then m_KeyValue = value : Laden()
            End Set
        End Property

        ' Loads only once both the connection and the type are known.
        Private Sub Laden()
            If String.IsNullOrEmpty(m_ConnectionString) OrElse String.IsNullOrEmpty(m_Type) Then Return
            Dim dt As New DataTable
            Using cmd As New SqlCommand("dbo.sp_get_" & m_Type & "_beziehungen", New SqlConnection(m_ConnectionString))
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add("@" & m_Type & "nr", SqlDbType.Int).Value = m_KeyValue
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                cmd.Connection.Dispose()
            End Using
            C1Beziehungen.DataSource = dt
        End Sub

        Private Sub C1Beziehungen_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles C1Beziehungen.CellDoubleClick
            If e.RowIndex < 0 Then Return
            Dim row As DataRowView = C1Beziehungen.Rows(e.RowIndex).DataBoundItem
            RaiseEvent C1Beziehungen_DoubleClicked(CInt(row("KeyValue")), CStr(row("Typ")), (Control.ModifierKeys And Keys.Control) = Keys.Control)
        End Sub

    End Class

End Namespace
