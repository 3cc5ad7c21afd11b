' Declares a handler signature taking a cCollectionDetailsFD sender and a
' cArgumentItemCancelEvent, with no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dBeforeItemAdded(ByVal Sender As cCollectionDetailsFD, _
						ByVal e As cArgumentItemCancelEvent)

End Namespace
