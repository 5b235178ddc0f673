using System;

namespace Minetec.Common
{
  /// <summary>
  /// Classe utilitaire pour effectuer des vérifications de certaines conditions pouvant lever des exceptions.
  /// </summary>
  /// <remarks>
  /// Cette classe est utile lors de la programmation afin de faciliter les contrôles de certaines conditions devant être respectées pour pouvoir continuer le traitement
  /// dans la méthode courante.
  /// Si la condition requise n'est pas respectée, alors une exception à likken avec la spécification du problème est levée.
  /// Si aucun problème, alors la méthode retourne sans aucune action particulière, le programme se poursuit comme si rien ne s'était produit (c'est l'idéal...).
  /// </remarks>
  public static class Check
  {
    /// <summary>
    /// Vérifie qu'un argument attendu est non null et lève l'exception 'ArgumentNullException' le cas échéant.
    /// </summary>
    /// <param name="arg">L'argument devant être non null.</param>
    /// <param name="argumentName">Le nom de l'argument devant être non null.</param>
    /// <param name="message">Le message complémentaire à joindre au message d'exception.</param>
    /// <remarks>
    /// Cette méthode n'a aucun résultat si l'argument attendu est effectivement non null, par contre, si l'argument est estimé null, une exception de type 'ArgumentNullException' est
    /// levée.
    /// </remarks>
    public static void ArgumentNotNull (object arg, string argumentName, string message) {
      if (arg == null)
        throw new ArgumentNullException (argumentName, message);
    }

    /// <summary>
    /// Vérifie qu'un argument attendu est non null et lève l'exception 'ArgumentNullException' le cas échéant.
    /// </summary>
    /// <param name="arg">L'argument devant être non null.</param>
    /// <param name="argumentName">Le nom de l'argument devant être non null.</param>
    /// <remarks>
    /// Cette méthode n'a aucun résultat si l'argument attendu est effectivement non null, par contre, si l'argument est estimé null, une exception de type 'ArgumentNullException' est
    /// levée.
    /// </remarks>
    public static void ArgumentNotNull (object arg, string argumentName) {
      if (arg == null)
        throw new ArgumentNullException (argumentName);
    }

    /// <summary>
    /// Vérifie qu'un argument attendu est non null ou non vide et lève l'exception 'ArgumentNullException' le cas échéant.
    /// </summary>
    /// <param name="arg">L'argument devant être non null et non vide.</param>
    /// <param name="argumentName">Le nom de l'argument devant être non null et non vide.</param>
    /// <param name="message">Le message complémentaire à joindre au message d'exception.</param>
    /// <remarks>
    /// Cette méthode n'a aucun résultat si l'argument attendu est effectivement non null, par contre, si l'argument est estimé null, une exception de type 'ArgumentNullException' est
    /// levée.
    /// </remarks>
    public static void ArgumentNotNullOrEmpty (string arg, string argumentName, string message) {
      if (string.IsNullOrEmpty (arg))
        throw new ArgumentNullException (argumentName, message);
    }

    /// <summary>
    /// Vérifie qu'un objet attendu est non null n'est pas vide.
    /// </summary>
    /// <param name="arg">L'objet attendu est non null n'est pas vide.</param>
    /// <param name="message">Le message afficher lorsqu'il n'est pas valide.</param>
    /// <remarks>
    /// Cette méthode n'a aucun résultat si l'objet est effectivement non null, par contre, si l'argument est estimé null, une exception de type 'InvalidOperation' est
    /// levée.
    /// </remarks>
    public static void NotNull (object arg, string message) {
      if (arg == null)
        throw new InvalidOperationException (message);
    }

    /// <summary>
    /// Vérifie qu'une condition est vrai. Lance une exception lorsqu'il n'est pas valide.
    /// </summary>
    /// <param name="condition">La condition.</param>
    /// <param name="message">Le message afficher lorsqu'il n'est pas valide.</param>
    public static void IsTrue (bool condition, string message) {
      if (!condition)
        throw new InvalidOperationException (message);
    }
  }
}
