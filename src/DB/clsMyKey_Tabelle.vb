Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
''' <summary>
''' Hands out the keys of new rows from the key table (Key_Tabelle), one table name a row.
''' </summary>
Public Class clsMyKey_Tabelle
	Inherits clsDBInteractionBase

	''' <summary>
	''' Returns the next free key for sTabelle; the procedure counts the table's row up first, so no
	''' two calls get the same key. A closed connection is opened for the call and closed again.
	''' </summary>
	Public Function get_dbkey(ByVal sTabelle As String) As Long
		Dim scmKeyCommand As New SqlCommand
		scmKeyCommand.CommandText = "dbo.[pr_Key_Tabelle_GetKey]"
		scmKeyCommand.CommandType = CommandType.StoredProcedure
		scmKeyCommand.Connection = m_scoMainConnection
		Dim bOpenedHere As Boolean = (m_scoMainConnection.State <> ConnectionState.Open)

		Try
			scmKeyCommand.Parameters.Add(New SqlParameter("@sTabelle", SqlDbType.VarChar, 255, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Proposed, New SqlString(sTabelle)))
			scmKeyCommand.Parameters.Add(New SqlParameter("@iKey", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, SqlInt32.Null))
			scmKeyCommand.Parameters.Add(New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

			If bOpenedHere Then
				m_scoMainConnection.Open()
			ElseIf Not m_bMainConnectionIsCreatedLocal AndAlso m_cpMainConnectionProvider.bIsTransactionPending Then
				scmKeyCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
			End If

			m_iRowsAffected = scmKeyCommand.ExecuteNonQuery
			m_iErrorCode = New SqlInt32(CType(scmKeyCommand.Parameters("@iErrorCode").Value, SqlInt32))

			If (m_iErrorCode.Equals(New SqlInt32(0)) = False) Then
				Throw New System.Exception("Stored Procedure 'pr_Key_Tabelle_GetKey' reported the ErrorCode: " & m_iErrorCode.ToString)
			End If

			Return CType(scmKeyCommand.Parameters("@iKey").Value, SqlInt32).Value
		Catch ex As Exception
			' Error handling
			Throw New System.Exception("clsMyKey_Tabelle::get_dbkey::Error occured.", ex)
		Finally
			If bOpenedHere Then
				m_scoMainConnection.Close()
			End If
			scmKeyCommand.Dispose()
		End Try

	End Function

End Class
End Namespace
