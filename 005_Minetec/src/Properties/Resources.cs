/*
 * French message texts passed as the cause, failed action and remedy of the data link, collection
 * and schema exceptions. Texts containing {0} must go through string.Format with the name
 * concerned; otherwise the braces appear literally in the message.
 */
namespace Minetec.DataLinks.Properties
{
    /// <summary>Messages of the data links and collections exceptions ({0}: the name concerned).</summary>
    internal static class Resources
    {
        /// <summary>
        /// {0} takes the name of the data link that has no description.
        /// </summary>
        internal const string DATALINK_DESCRIPTION_NOT_FOUND_CAUSE = "Le lien de données '{0}' n'est pas décrit.";
        /// <summary>
        /// The failed-action texts have no placeholder, and DataViewManager passes them
        /// unformatted.
        /// </summary>
        internal const string DATALINK_GETINSTANCE_FAILEDACTION = "Obtenir un lien de données";
        internal const string DATALINK_REGISTER_FAILEDACTION = "Enregistrer un lien de données";
        internal const string DATALINK_SAVE_FAILEDACTION = "Sauvegarder un lien de données";
        internal const string DATALINK_UNREGISTER_FAILEDACTION = "Retirer un lien de données";
        /// <summary>
        /// A remedy with no placeholder, used when the error comes from calling code rather than
        /// from the configuration file.
        /// </summary>
        internal const string DATALINK_VERFY_CODE_TODO = "Vérifiez le code appelant.";
        /// <summary>
        /// GetDataView fills {0} with ConfigurationFileName, which is the base name without the
        /// ".xml" added at start.
        /// </summary>
        internal const string DATALINK_VERIFY_CONFIGURATION_TODO = "Vérifiez le fichier de configuration '{0}'.";
        /// <summary>
        /// DataViewManager.Register fills {0} with the name of the view that is already registered.
        /// </summary>
        internal const string DATALINK_VIEW_EXIST_CAUSE = "'{0}' existe déjà.";
        /// <summary>
        /// GetDataView and Unregister fill {0} with the name of the view that is not known.
        /// </summary>
        internal const string DATALINK_VIEW_NOT_EXIST_CAUSE = "'{0}' n'existe pas.";
        internal const string SMARTCOLLECTION_ADD_FAILEDACTION = "Ajouter un élément à la collection";
        internal const string SMARTCOLLECTION_ADD_TODO = "Renseignez la clé primaire de l'élément.";
        internal const string SMARTCOLLECTION_CREATE_PROVIDER_FAILEDACTION = "Créer le fournisseur de la collection";
        internal const string SMARTCOLLECTION_DELETE_FAILEDACTION = "Supprimer un élément de la collection";
        /// <summary>
        /// {0} takes the key of the element that already exists in the collection.
        /// </summary>
        internal const string SMARTCOLLECTION_ELEMENT_EXIST_CAUSE = "L'élément de clé '{0}' existe déjà.";
        /// <summary>
        /// {0} takes the key that no element of the collection has.
        /// </summary>
        internal const string SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE = "L'élément de clé '{0}' n'existe pas.";
        internal const string SMARTCOLLECTION_ELEMENT_TODO = "Vérifiez la clé de l'élément.";
        internal const string SMARTCOLLECTION_EXIST_CAUSE = "La collection '{0}' existe déjà.";
        internal const string SMARTCOLLECTION_IMPLEMENTATION_NOT_DEFINE_CAUSE = "Le fournisseur de la collection '{0}' n'a pas de type.";
        internal const string SMARTCOLLECTION_IMPLEMENTATION_NOT_EXIST_CAUSE = "Le type '{0}' est introuvable.";
        internal const string SMARTCOLLECTION_NOT_EXIST_CAUSE = "La collection '{0}' n'existe pas.";
        /// <summary>
        /// Has no placeholder, unlike SMARTCOLLECTION_PRIMARY_NOT_FOUND_CAUSE, which takes the key
        /// name.
        /// </summary>
        internal const string SMARTCOLLECTION_PRIMARYKEY_EMTPY_CAUSE = "La clé primaire est vide.";
        internal const string SMARTCOLLECTION_PRIMARY_NOT_FOUND_CAUSE = "La clé primaire '{0}' n'a pas de colonne.";
        internal const string SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO = "Vérifiez la clé primaire et les colonnes traduites de la collection.";
        internal const string SMARTCOLLECTION_PROVIDER_NOT_EXIST_CAUSE = "La collection '{0}' n'a pas de fournisseur.";
        internal const string SMARTCOLLECTION_REGISTER_FAILEDACTION = "Enregistrer une collection";
        internal const string SMARTCOLLECTION_UPDATE_FAILEDACTION = "Modifier un élément de la collection";
        /// <summary>
        /// Despite its name, the text asks the reader to check the configuration file named by {0},
        /// so it must be formatted.
        /// </summary>
        internal const string SMARTCOLLECTION_VERFY_CODE_TODO = "Vérifiez le fichier de configuration '{0}'.";
        internal const string SMARTSCHEMA_EXIST_CAUSE = "'{0}' existe déjà.";
        internal const string SMARTSCHEMA_NOT_EXIST_CAUSE = "'{0}' n'existe pas.";
        /// <summary>
        /// {0} takes the schema name to check.
        /// </summary>
        internal const string SMARTSCHEMA_VERFY_CODE_TODO = "Vérifiez le nom '{0}'.";
    }
}
