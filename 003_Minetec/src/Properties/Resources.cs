namespace Minetec.Components.Properties
{
    /// <summary>Texts of the components.</summary>
    internal static class Resources
    {
        /// <summary>The "no choice" entry of lists and the value of an unset source.</summary>
        internal static string Nothing { get { return "(aucun)"; } }
        /// <summary>A smart page is a file "Name.SmartPage.vb" of the current project.</summary>
        internal static string SmartPage_Extension { get { return ".SmartPage"; } }
        internal static string SmartPage_Extension_VB { get { return ".vb"; } }
    }
}

namespace Minetec.SmartDataset.Properties
{
    /// <summary>Texts of the dataset bindings of this part (006 keeps its own texts internal).</summary>
    internal static class Resources
    {
        internal static string SMARTDATASETBINDING_NOCHILD_CAUSE { get { return "Le SmartDataset '{0}' n'a ni enfant ni champ de type SmartDataset à lier."; } }
        internal static string SMARTDATASETBINDING_NOCHILD_TODO { get { return "Indiquez le nom de l'enfant à lier ou ajoutez un enfant au schéma."; } }
    }
}
