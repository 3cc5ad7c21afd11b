' Declares a callback that takes a detail object and returns a Windows form for it.
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Namespace BradeRen.FormFD
	Public Delegate Function dShowEditFormDetail(ByVal objDetail As cBaseFD.cDetailsFD) As Windows.Forms.Form
End Namespace
