' Declares an empty Helper class for the client search filter schema.
Namespace Sch_Filtre_Recherche_Client

  Public NotInheritable Class Helper

  End Class

End Namespace
