' Declares a handler signature taking a cCollectionDetailsFD sender and a cArgumentEvent, with no
' result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dAfterClear(ByVal Sender As cCollectionDetailsFD,
						ByVal e As cArgumentEvent)
End Namespace
