' Declares a handler signature taking a cCollectionDetailsFD sender and a cArgumentItemEvent, with
' no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dAfterItemAdded(ByVal Sender As cCollectionDetailsFD,
						ByVal e As cArgumentItemEvent)
End Namespace
