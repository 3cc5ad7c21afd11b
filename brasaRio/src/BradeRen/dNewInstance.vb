' Declares a factory that takes an integer identifier and returns a cMasterFD.
Option Strict On
Option Explicit On

Imports brasaRio.BD

Namespace BradeRen
	Public Delegate Function dNewInstance(ByVal iniIdentifier As Integer) As cBaseFD.cMasterFD
End Namespace
