/*
 * Holds the message texts for DataAccessManagerException and the translator. Each error uses three
 * of them: a cause, the action that failed and what to do. Entries with {0}, {1} or {2} are filled
 * through string.Format by the code that raises the error.
 */
namespace Minetec.DataAccess.Properties
{
    /// <summary>
    /// Messages of the data access layer (cause / failed action / what to do).
    /// </summary>
    internal static class Resources
    {
        internal const string UNKNOWN_DATABASETYPE = "Type de base de données inconnu.";
        internal const string MANAGER_GET_DATAACCESS_FAILEDACTION = "Obtenir un accès aux données";
        internal const string DATAACCESS_NOT_FOUND_CAUSE = "L'accès aux données '{0}' n'est pas décrit.";
        internal const string DATAACCESS_EXIST_CAUSE = "L'accès aux données '{0}' est déjà décrit.";
        internal const string MANAGER_REGISTER_FAILEDACTION = "Enregistrer un accès aux données";
        /// <summary>
        /// Filled with ConfigurationFileName as it is set, so the message names the base file name
        /// without the .xml extension.
        /// </summary>
        internal const string DATAACCESS_VERIFY_CONFIGURATION_TODO = "Vérifiez le fichier de description des accès aux données '{0}'.";
        internal const string FILE_NOT_FOUND_CAUSE = "Le fichier '{0}' est introuvable.";
        internal const string FILE_NOT_FOUND_TODO = "Vérifiez le chemin du fichier.";
        internal const string BACKUP_FILE_IS_EMPTY_CAUSE = "La sauvegarde '{0}' ne contient pas de fichier de données et de journal.";
        internal const string BACKUP_FILE_IS_EMPTY_TODO = "Choisissez une autre sauvegarde.";
        internal const string PARSETREENODE_INSERT_CAUSE = "Position d'insertion hors de la liste des noeuds.";
        internal const string PARSETREENODE_INSERT_TODO = "Insérez avant un noeud existant.";
        /// <summary>
        /// Takes three arguments: the error text, its position and the whole query.
        /// </summary>
        internal const string SYNTAXERROR_CAUSE = "Erreur de syntaxe : {0} (position {1}) dans : {2}";
        internal const string SYNTAXERROR_TODO = "Corrigez la requête.";
    }
}
