' A contract for an edit form that exposes a read-only cMasterFD and a settable integer
' identifier.
Option Explicit On
Option Strict On

Namespace BradeRen.FormFD
	Public Interface iFormEditMaster

		ReadOnly Property MasterFD() As cBaseFD.cMasterFD
		Property OpenIdentifier() As Integer
	End Interface
End Namespace
