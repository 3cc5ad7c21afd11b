' Declares a handler taking the sending control and EventArgsValueChanged arguments.
Option Explicit On

Imports System.Windows.Forms

Namespace BradeRen.FormFD
	Public Delegate Sub dValueChanged(ByVal Sender As Control, _
						ByVal e As EventArgsValueChanged)
End Namespace
