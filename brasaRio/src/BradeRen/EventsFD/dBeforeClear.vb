' Declares a handler signature taking a cCollectionDetailsFD sender and a cArgumentCancelEvent,
' with no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dBeforeClear(ByVal Sender As cCollectionDetailsFD,
						ByVal e As cArgumentCancelEvent)

End Namespace
