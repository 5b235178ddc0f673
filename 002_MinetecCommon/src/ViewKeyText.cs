namespace Minetec.Common
{
    /// <summary>Ce qu'affiche un KeyText : la clé, le texte ou les deux ("[clé] texte").</summary>
    public enum ViewKeyText
    {
        Text,
        Key,
        Both,
        KeyText = Both,
        KeyAndText = Both
    }
}
