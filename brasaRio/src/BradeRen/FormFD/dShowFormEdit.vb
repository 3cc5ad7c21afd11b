' Declares a callback that takes an integer identifier and returns a Windows form.
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Namespace BradeRen.FormFD
	Public Delegate Function dShowFormEdit(ByVal OpenIdentifier As Integer) As Windows.Forms.Form

End Namespace
