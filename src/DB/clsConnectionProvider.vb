Imports System.Data.SqlClient

Namespace DB
''' <summary>
''' Holds one SqlConnection that every data class given this provider works on (Globals.conn).
''' </summary>
Public Class clsConnectionProvider

	#Region " Member Definitions "
	Private m_scoDBConnection	As New SqlConnection
	Private m_stCurrentTransaction	As SqlTransaction
	#End Region	' Member Definitions

	#Region " Methods "
	''' <summary>
	''' Opens the connection unless it is open already.
	''' </summary>
	Public Function OpenConnection() As Boolean
		If m_scoDBConnection.State <> ConnectionState.Open Then
			m_scoDBConnection.Open()
		End If
		Return True
	End Function

	''' <summary>
	''' Closes the connection. No transaction is ever begun on it, so none is left to commit.
	''' </summary>
	Public Function CloseConnection(ByVal bCommitPendingTransaction As Boolean) As Boolean
		m_scoDBConnection.Close()
		Return True
	End Function
	#End Region	' Methods

	#Region " Properties "
	''' <summary>
	''' Takes effect at the next open; set it while the connection is closed.
	''' </summary>
	Public Property sConnectionString() As String
		Get
			Return m_scoDBConnection.ConnectionString
		End Get
		Set(ByVal Value As String)
			m_scoDBConnection.ConnectionString = Value
		End Set
	End Property

	Public ReadOnly Property scoDBConnection() As SqlConnection
		Get
			Return m_scoDBConnection
		End Get
	End Property

	Public ReadOnly Property bIsTransactionPending() As Boolean
		Get
			Return m_stCurrentTransaction IsNot Nothing
		End Get
	End Property

	Public ReadOnly Property stCurrentTransaction() As SqlTransaction
		Get
			Return m_stCurrentTransaction
		End Get
	End Property
	#End Region	' Properties

End Class
End Namespace
