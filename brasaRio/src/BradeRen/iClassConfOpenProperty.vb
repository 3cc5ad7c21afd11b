' A friend contract that pairs a settable OpenClass flag with a read-only ClassOpened flag, which
' this interface changes only through SetClassOpened.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.EventsFD

Namespace BradeRen

	Friend Interface iClassConfOpenProperty


		Property OpenClass() As Boolean
		ReadOnly Property [ClassOpened]() As Boolean

		Sub SetClassOpened(ByVal value As Boolean)
	End Interface

End Namespace
