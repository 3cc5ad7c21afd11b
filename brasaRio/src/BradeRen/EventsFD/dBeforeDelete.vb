' Declares a handler signature taking a cBaseFD sender and a cArgumentCancelEvent, with no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dBeforeDelete(ByVal Sender As cBaseFD, _
						ByVal e As cArgumentCancelEvent)
End Namespace
