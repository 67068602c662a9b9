' Stand-in for the host's base library under its second root: the enums its files name.
Namespace Syvoza.slBase

    ''' <summary>Same values as Solsys.slBase.TypeOperation.</summary>
    Public Enum TypeOperation
        Livraison = Solsys.slBase.TypeOperation.Livraison
    End Enum

    ''' <summary>FournMag.type: 1 = supplier, 2 = partner store.</summary>
    Public Enum fType As Byte
        Fournisseur = 1
        Magasin_Partenaire = 2
    End Enum

End Namespace
