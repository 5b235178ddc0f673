using System.IO;

namespace Minetec.Common
{
    public static class FileHelper
    {
        /// <summary>
        /// Chemin complet d'un fichier : un nom relatif est pris dans le dossier des assemblies
        /// (ApplicationPathHelper.Assemblies) ; une extension non vide remplace celle du nom.
        /// </summary>
        public static string GetFullNameFile(string fileName, string extension)
        {
            if (!string.IsNullOrEmpty(extension))
                fileName = Path.ChangeExtension(fileName, extension);
            return Path.Combine(ApplicationPathHelper.Assemblies, fileName);
        }
    }
}
