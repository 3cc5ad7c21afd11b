' Declares a handler signature taking a cBaseFD sender and a cArgumentEvent, with no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dAfterDelete(ByVal Sender As cBaseFD,
						ByVal e As cArgumentEvent)
End Namespace
