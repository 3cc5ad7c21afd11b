' Stand-in for the maker's checklist control library, which is missing: only the interface that
' a checklist's collection implements, with the three members ZenmeVan implements.
Public Class CheckListFDII
    Public Interface iCollectionCheckList
        Sub AddItem(ByVal intIdentifier As Integer)
        Function IdentifierDetail(ByVal Detail As brasaRio.BradeRen.cBaseFD.cDetailsFD) As Integer
        Sub RemoveItem(ByVal intIdentifier As Integer)
    End Interface
End Class
