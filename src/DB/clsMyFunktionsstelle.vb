' Holds one Funktionstelle record and runs its database work. It loads a record by number, saves
' changes, inserts new or copied records under a key from clsMyKey_Tabelle, deactivates or deletes
' records, and reads related tables through stored procedures. The write methods open the shared
' conn provider and close it in a Finally block. Saves, copies and deactivations stamp the acting
' Mitarbeiternr and the current time. Get_Data, or a Basenr argument, fills the inherited members
' that Save_Data, Get_Parent and the stored-procedure readers rely on.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
Public Class clsMyFunktionsstelle

    Inherits clsFunktionstelle

    ''' <summary>
    ''' Rows returned by the last Get_Data. Get_Data checks their count to detect a missing record.
    ''' </summary>
    Public daten As New DataTable
    ''' <summary>
    ''' Set to True after Create_Copy or Add_New inserts a record. Save_Data, Delete_Thema and
    ''' Delete reset it to False.
    ''' </summary>
    Public Neuer_Datensatz As Boolean = False
    Public Mitarbeiterdaten As New DataTable

    ''' <summary>
    ''' Display text of the last editor, filled by Get_Data through Get_Mutierer.
    ''' </summary>
    Private mMutierer As String

    Public Property MutiererText As String
        Get
            Return mMutierer
        End Get
        Set(value As String)
            mMutierer = value
        End Set
    End Property

    Public Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up employee nr through clsMitarbeiter on the shared conn and formats it as name, first
    ''' name, comma, Tgnummer. An unknown number is returned in braces, so 42 gives "{42}".
    ''' </summary>
    Public Function Get_Mutierer(ByVal nr As Integer) As String

        Dim tMitarbeiter As New clsMitarbeiter
        Dim MitarbeiterTable As New DataTable
        Dim ret As String

        tMitarbeiter.cpMainConnectionProvider = conn
        tMitarbeiter.iMitarbeiternr = nr
        MitarbeiterTable = tMitarbeiter.SelectOne

        If MitarbeiterTable.Rows.Count = 0 Then
            ret = "{" & nr.ToString & "}"
        Else
            ret = tMitarbeiter.sName.ToString & " " & tMitarbeiter.sVorname.ToString & ", " & tMitarbeiter.sTgnummer.ToString
        End If
        tMitarbeiter.Dispose()
        MitarbeiterTable.Dispose()
        Return ret
    End Function
    ''' <summary>
    ''' Returns the Bezeichnung of the parent Funktionstelle named by iParentID. Any failure yields
    ''' an empty string, including a null iParentID, whose Value access throws.
    ''' </summary>
    Public Function Get_Parent() As String

        Dim F As New clsFunktionstelle

        Try
            F.cpMainConnectionProvider = conn
            F.iFunktionstelleNr = iParentID.Value
            F.SelectOne()
            Return F.sBezeichnung.Value
        Catch ex As Exception
            Return ""
        Finally
            F.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Reads the staff of the loaded Funktionstelle through a stored procedure keyed on
    ''' iFunktionstelleNr. It opens and closes the connection only when the base class created it
    ''' locally. Otherwise it joins the provider's pending transaction, and the caller owns the open
    ''' connection.
    ''' </summary>
    Public Function Get_Mitarbeiterdaten()
        Dim MySqlCommand As New System.Data.SqlClient.SqlCommand

        MySqlCommand.CommandText = "dbo.sp_get_FunktionstelleMitarbeiter"
        MySqlCommand.CommandType = CommandType.StoredProcedure

        Dim dt_ds As New DataTable
        Dim MyAdapter As New System.Data.SqlClient.SqlDataAdapter(MySqlCommand)

        MySqlCommand.Connection = m_scoMainConnection

        Try
            MySqlCommand.Parameters.Add(New SqlClient.SqlParameter("@Funktionstellenr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, iFunktionstelleNr.Value))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            ElseIf m_cpMainConnectionProvider.bIsTransactionPending Then
                MySqlCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
            End If

            MyAdapter.Fill(dt_ds)

            Return dt_ds

        Catch ex As Exception
            ' Wraps any error with the procedure name and keeps the original as the inner
            ' exception.
            Throw New Exception("_FunktionenDetail::sp_get_FunktionstelleMitarbeiter::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            MySqlCommand.Dispose()
            MyAdapter.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Uses the same connection and transaction handling as Get_Mitarbeiterdaten, here for the
    ''' relations of the loaded Funktionstelle.
    ''' </summary>
    Public Function Get_Beziehungen()
        Dim MySqlCommand As New System.Data.SqlClient.SqlCommand

        MySqlCommand.CommandText = "dbo.sp_get_funktionstelle_beziehungen"
        MySqlCommand.CommandType = CommandType.StoredProcedure

        Dim dt_ds As New DataTable
        Dim MyAdapter As New System.Data.SqlClient.SqlDataAdapter(MySqlCommand)

        MySqlCommand.Connection = m_scoMainConnection

        Try
            MySqlCommand.Parameters.Add(New SqlClient.SqlParameter("@Funktionstellenr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, iFunktionstelleNr.Value))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            ElseIf m_cpMainConnectionProvider.bIsTransactionPending Then
                MySqlCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
            End If

            MyAdapter.Fill(dt_ds)

            Return dt_ds

        Catch ex As Exception
            Throw New Exception("_FunktionenDetail::sp_get_funktionstelle_beziehungen::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            MySqlCommand.Dispose()
            MyAdapter.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Loads record Nr into the inherited members and into daten, then resolves the editor's
    ''' display text.
    ''' </summary>
    Public Function Get_Data(ByVal Nr As Integer)

        cpMainConnectionProvider = conn

        iFunktionstelleNr = Nr
        conn.OpenConnection()
        Try
            daten = SelectOne()
        Finally
            ' Closing in Finally keeps the shared provider from staying open if SelectOne throws.
            conn.CloseConnection(True)
        End Try
        ' SelectOne leaves the members of the last record when no row matches.
        If daten.Rows.Count = 0 Then Throw New Exception("Funktionstelle " & Nr & " nicht gefunden.")
        MutiererText = Get_Mutierer(iMutierer.Value)
    End Function
    ''' <summary>
    ''' Stamps the editor and the time, then updates the loaded record. iFunktionstelleNr must
    ''' already point at an existing row, as it does after Get_Data or an insert.
    ''' </summary>
    Public Function Save_Data() As Integer

        cpMainConnectionProvider = conn

        iMutierer = Mitarbeiternr
        daMutiert_am = Now

        conn.OpenConnection()
        Try
            Update()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = False

    End Function
    ''' <summary>
    ''' Basenr 0, the Nothing default, copies whatever is currently loaded, while any other value
    ''' loads that record first. The copy keeps the loaded fields except the key, the creation and
    ''' change times, and the editor, and it is inserted as a new row.
    ''' </summary>
    Public Function Create_Copy(Optional Basenr As Integer = Nothing) As Integer

        If Not Basenr = Nothing Then

            Get_Data(Basenr)

        End If

        'get new key
        Dim dbkey As Long
        ' The new key comes from clsMyKey_Tabelle for the table name "Funktionstelle" and is
        ' fetched before the insert.
        Dim KeyTable As New clsMyKey_Tabelle

        KeyTable.cpMainConnectionProvider = conn
        dbkey = KeyTable.get_dbkey("Funktionstelle")

        KeyTable.Dispose()

        cpMainConnectionProvider = conn

        iFunktionstelleNr = dbkey
        daErstellt_am = Now
        daMutiert_am = Now
        iMutierer = Mitarbeiternr

        conn.OpenConnection()
        Try
            Insert()
        Finally
            conn.CloseConnection(True)
        End Try

        Neuer_Datensatz = True
        Return dbkey
    End Function
    ''' <summary>
    ''' Soft delete: the row stays, but bAktiv becomes False and the audit stamps are refreshed.
    ''' </summary>
    Public Function Delete_Thema(Optional Basenr As Integer = Nothing) As Integer

        If Not Basenr = Nothing Then
            Get_Data(Basenr)

        End If


        cpMainConnectionProvider = conn

        bAktiv = False
        daMutiert_am = Now
        iMutierer = Mitarbeiternr
        conn.OpenConnection()
        Try
            Update()
        Finally
            conn.CloseConnection(True)
        End Try

        Neuer_Datensatz = False

    End Function
    ''' <summary>
    ''' Hard delete through the base class. Basenr 0 deletes the currently loaded record.
    ''' </summary>
    Public Function Delete(Optional Basenr As Integer = Nothing) As Integer

        If Not Basenr = Nothing Then
            Get_Data(Basenr)

        End If


        cpMainConnectionProvider = conn

        conn.OpenConnection()
        Try
            MyBase.Delete()
        Finally
            conn.CloseConnection(True)
        End Try

        Neuer_Datensatz = False

    End Function

    ''' <summary>
    ''' Inserts a blank, active record with default values under a fresh key, stamped with
    ''' _FunktionDetail.Mitarbeiternr, and returns that key.
    ''' </summary>
    Public Function Add_New() As Integer

        Dim dbkey As Long
        Dim KeyTable As New clsMyKey_Tabelle

        KeyTable.cpMainConnectionProvider = conn
        dbkey = KeyTable.get_dbkey("Funktionstelle")

        KeyTable.Dispose()

        iFunktionstelleNr = dbkey
        sBeschreibung = ""
        sBezeichnung = ""
        sFunktionsnummer = 1
        sFunktionsstelle = 0
        bAktiv = True
        daErstellt_am = Now
        daMutiert_am = Now
        iMutierer = _FunktionDetail.Mitarbeiternr
        iCID = 0

        cpMainConnectionProvider = _FunktionDetail.conn

        conn.OpenConnection()
        Try
            Insert()
        Finally
            conn.CloseConnection(True)
        End Try

        Neuer_Datensatz = True
        Return dbkey

    End Function

End Class


End Namespace
