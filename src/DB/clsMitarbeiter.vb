Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
''' <summary>
''' One staff member (Mitarbeiter), looked up by iMitarbeiternr.
''' </summary>
Public Class clsMitarbeiter
	Inherits clsDBInteractionBase

	#Region " Member Definitions "
	''' <summary>
	''' Set this key before calling SelectOne: it is the only input the procedure gets, and a Null
	''' value is sent to it as a database NULL.
	''' </summary>
	Private m_iMitarbeiternr	As SqlInt32
	''' <summary>
	''' Like the next two members, this stays Null until a successful SelectOne finds a row, because
	''' a default SqlString is Null; a NULL column also gives Null.
	''' </summary>
	Private m_sName	As SqlString
	Private m_sVorname	As SqlString
	Private m_sTgnummer	As SqlString
	#End Region	' Member Definitions

	#Region " Methods "
	''' <summary>
	''' Loads the row of m_iMitarbeiternr into the members and returns it; an unknown number gives
	''' an empty table and leaves the members as they were.
	''' </summary>
	Public Overrides Function SelectOne() As System.Data.DataTable
		' The adapter below gets this command now, but the command gets its connection only after
		' that, so both must be in place before Fill runs.
		Dim scmSelectCommand As New SqlCommand
		scmSelectCommand.CommandText = "dbo.[pr_Mitarbeiter_SelectOne]"
		scmSelectCommand.CommandType = CommandType.StoredProcedure
		Dim dtRetVal As New DataTable("Mitarbeiter")
		Dim sdaSqlDataAdapter As New SqlDataAdapter(scmSelectCommand)
		scmSelectCommand.Connection = m_scoMainConnection

		Try
			scmSelectCommand.Parameters.Add(New SqlParameter("@iMitarbeiternr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iMitarbeiternr))
			scmSelectCommand.Parameters.Add(New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

			' A connection of its own is opened here and closed in Finally, but a provider's
			' connection must already be open, or Fill fails.
			If (m_bMainConnectionIsCreatedLocal = True) Then
				m_scoMainConnection.Open()
			Else
				If m_cpMainConnectionProvider.bIsTransactionPending = True Then
					scmSelectCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
				End If
			End If

			' Fill closes its reader before returning, and SqlClient fills output parameters only
			' once the reader is closed, so @iErrorCode can be read only after this line.
			sdaSqlDataAdapter.Fill(dtRetVal)

			m_iErrorCode = New SqlInt32(CType(scmSelectCommand.Parameters("@iErrorCode").Value, SqlInt32))

			If (m_iErrorCode.Equals(New SqlInt32(0)) = False) Then
				' This is caught by the Catch below and wrapped, so callers see the generic
				' "clsMitarbeiter::SelectOne" message with this text as the inner exception.
				Throw New System.Exception("Stored Procedure 'pr_Mitarbeiter_SelectOne' reported the ErrorCode: " & m_iErrorCode.ToString)
			End If

			If dtRetVal.Rows.Count > 0 Then
				' Only the first row is read, and the key is overwritten with the value the row
				' holds.
				m_iMitarbeiternr = CType(dtRetVal.Rows(0)("Mitarbeiternr"), Integer)
				If (dtRetVal.Rows(0)("Name") Is DBNull.Value) Then
					m_sName = SqlString.Null
				Else
					m_sName = CType(dtRetVal.Rows(0)("Name"), String)
				End If

				If (dtRetVal.Rows(0)("Vorname") Is DBNull.Value) Then
					m_sVorname = SqlString.Null
				Else
					m_sVorname = CType(dtRetVal.Rows(0)("Vorname"), String)
				End If

				If (dtRetVal.Rows(0)("Tgnummer") Is DBNull.Value) Then
					m_sTgnummer = SqlString.Null
				Else
					m_sTgnummer = CType(dtRetVal.Rows(0)("Tgnummer"), String)
				End If
			End If

			Return dtRetVal
		Catch ex As Exception
			' Error handling
			Throw New System.Exception("clsMitarbeiter::SelectOne::Error occured.", ex)
		Finally
			' Finally also runs after Return and after a throw, so an own connection is always
			' closed; a provider's connection is left open.
			If (m_bMainConnectionIsCreatedLocal = True) Then
				m_scoMainConnection.Close()
			End If
			scmSelectCommand.Dispose()
			sdaSqlDataAdapter.Dispose()
		End Try

	End Function
	#End Region	' Methods

	#Region " Properties "
	Public Property iMitarbeiternr() As SqlInt32
		Get
			Return m_iMitarbeiternr
		End Get
		Set(ByVal Value As SqlInt32)
			m_iMitarbeiternr = Value
		End Set
	End Property

	Public ReadOnly Property sName() As SqlString
		Get
			Return m_sName
		End Get
	End Property

	Public ReadOnly Property sVorname() As SqlString
		Get
			Return m_sVorname
		End Get
	End Property

	Public ReadOnly Property sTgnummer() As SqlString
		Get
			Return m_sTgnummer
		End Get
	End Property
	#End Region	' Properties

End Class
End Namespace
