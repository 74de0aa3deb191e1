Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
''' <summary>
''' Base of the data layer's classes: the connection they work on and the results of the last call.
''' </summary>
Public MustInherit Class clsDBInteractionBase
	Implements IDisposable

	#Region " Member Definitions "
	Protected m_scoMainConnection	As SqlConnection
	Protected m_bMainConnectionIsCreatedLocal	As Boolean
	Protected m_cpMainConnectionProvider	As clsConnectionProvider
	Protected m_iRowsAffected	As Integer
	Protected m_iErrorCode	As SqlInt32
	#End Region	' Member Definitions

	#Region " Constructors/Destructors "
	''' <summary>
	''' Without a provider the class works on a connection of its own from Globals.sConnectionString,
	''' opened and closed by each call.
	''' </summary>
	Public Sub New()
		m_scoMainConnection = New SqlConnection(Globals.sConnectionString)
		m_bMainConnectionIsCreatedLocal = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If m_bMainConnectionIsCreatedLocal Then
			m_scoMainConnection.Dispose()
		End If
	End Sub
	#End Region	' Constructors/Destructors

	#Region " Methods "
	Public Overridable Function Insert() As Boolean
		Throw New NotImplementedException()
	End Function

	Public Overridable Function Update() As Boolean
		Throw New NotImplementedException()
	End Function

	Public Overridable Function Delete() As Boolean
		Throw New NotImplementedException()
	End Function

	Public Overridable Function SelectOne() As DataTable
		Throw New NotImplementedException()
	End Function

	Public Overridable Function SelectAll() As DataTable
		Throw New NotImplementedException()
	End Function
	#End Region	' Methods

	#Region " Properties "
	''' <summary>
	''' Setting a provider makes the class work on the provider's connection, which the caller
	''' opens and closes.
	''' </summary>
	Public Property cpMainConnectionProvider() As clsConnectionProvider
		Get
			Return m_cpMainConnectionProvider
		End Get
		Set(ByVal Value As clsConnectionProvider)
			If m_bMainConnectionIsCreatedLocal Then
				m_scoMainConnection.Dispose()
			End If
			m_cpMainConnectionProvider = Value
			m_scoMainConnection = Value.scoDBConnection
			m_bMainConnectionIsCreatedLocal = False
		End Set
	End Property
	#End Region	' Properties

End Class
End Namespace
