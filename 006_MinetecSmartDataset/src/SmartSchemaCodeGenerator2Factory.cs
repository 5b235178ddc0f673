namespace Minetec.SmartDataset {

    /// <summary>
    /// Génération de classe à partir d'un SmartSchema
    /// </summary>
    public class SmartSchemaCodeGenerator2Factory {
        /// <summary>
        /// Crée un générateur pour un langage intermédiaire
        /// </summary>
        /// <param name="language">"CSharp" pour le langage "CSharp.Net"</param>
        public static ISmartCodeGenerator CreateInstance(string language) {
            // The language string is passed on as given; no check is made here.
            return new SmartSchemaCodeGenerator2(language);
        }
    }
}
