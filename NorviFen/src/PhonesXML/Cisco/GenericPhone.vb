' Concrete phone type adding nothing to BaseCiscoPhone's properties and serialization.
Namespace PhonesXML.Cisco
Friend Class GenericPhone
    Inherits BaseCiscoPhone

End Class
End Namespace
