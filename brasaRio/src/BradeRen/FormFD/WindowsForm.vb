' Gives a shared entry point that shows the selection dialog for a command and returns the
' identifier picked.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports brasaRio.Utils.cUtils

Namespace BradeRen.FormFD

	Public Class WindowsForm

#Region "Declarations"
#Region "Functions"

		Public Shared Function Find(ByVal FindSqlCommand As IDbCommand) As Integer
			Try
				If FindSqlCommand Is Nothing Then Return -1

				Dim cFindLocal As cFind = New cFind(FindSqlCommand)
				cFindLocal.Find()
				Return cFindLocal.IdentifierSelect
			Catch ex As Exception
				' Passing False makes ThrowMessageError rethrow a wrapped exception tagged "Find"
				' instead of showing a box, so the caller receives the error.
				ThrowMessageError(False, Nothing, ex, "Find")
				Return -1
			End Try
		End Function

#End Region
#End Region

#Region "Constructors and Finalizer"
#End Region
	End Class
End Namespace
