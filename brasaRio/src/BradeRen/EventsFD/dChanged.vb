' Declares a handler signature taking a cBaseFD sender and a cArgumentSourceEvent, with no result.
Option Explicit On
Option Strict On

Imports brasaRio.BradeRen.cBaseFD
Imports brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

Namespace BradeRen.EventsFD

	Public Delegate Sub dChanged(ByVal Sender As cBaseFD,
						ByVal e As cArgumentSourceEvent)
End Namespace
