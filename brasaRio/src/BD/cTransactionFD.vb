' Wraps an IDbTransaction so that commit and rollback go through the standard interface, and
' friend code is told through OnCommit and OnRollback. A wrapper around Nothing is allowed:
' Commit, Rollback and Dispose then do nothing and Connection returns Nothing.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.SqlClient

Namespace BD
	Public NotInheritable Class cTransactionFD
		Implements IDbTransaction

		Friend Event OnCommit()
		Friend Event OnRollback()

		Private p_sqlTransaction As IDbTransaction

		Public ReadOnly Property Transaction() As IDbTransaction
			Get
				Return Me.p_sqlTransaction
			End Get
		End Property

		Public Sub New(ByVal DbTransaction As IDbTransaction)

			Me.p_sqlTransaction = DbTransaction
		End Sub

		Public Sub Commit() Implements IDbTransaction.Commit
			If Not Transaction Is Nothing Then
				Me.Transaction.Commit()
				' Raised only after the inner commit returns, so an exception from the database
				' skips the event. Rollback follows the same order.
				RaiseEvent OnCommit()
			End If
		End Sub

		Public ReadOnly Property Connection() As IDbConnection Implements IDbTransaction.Connection
			Get
				If Transaction Is Nothing Then
					Return Nothing
				Else
					Return Me.Transaction.Connection
				End If
			End Get
		End Property

		Public ReadOnly Property IsolationLevel() As IsolationLevel Implements IDbTransaction.IsolationLevel
			Get
				Return Me.Transaction.IsolationLevel
			End Get
		End Property

		Public Sub Rollback() Implements IDbTransaction.Rollback
			If Not Transaction Is Nothing Then
				Me.Transaction.Rollback()
				RaiseEvent OnRollback()
			End If
		End Sub

		Public Sub Dispose() Implements IDbTransaction.Dispose
			If Not Transaction Is Nothing Then Me.Transaction.Dispose()
		End Sub
	End Class
End Namespace
