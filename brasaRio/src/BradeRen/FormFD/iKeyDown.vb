' A contract with a navigation-allowed flag and parameterless navigate and clear operations.
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Namespace BradeRen.FormFD

	Public Interface iKeyDown

		Property AllowNavigation() As Boolean
		Sub NavigateEditForm()
		Sub Clear()
	End Interface
End Namespace
