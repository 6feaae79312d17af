' Declares the single parameterless Apply event that filter settings controls raise.
Namespace CCDCat.FilterControl
    Public Interface IFilterControl
        Event Apply()
    End Interface
End Namespace
