/*
 * Holds the program's startup parameters in static fields and fills them from the command line.
 * ParseCommandLine reads CommandLineArgs, taking them from the process when CommandLine is empty.
 * When there is at most one argument and IsSmartClient is true, it rebuilds the arguments from a
 * URL query string through ConversionLigneCommandshttp. It then splits each argument into a key
 * and a value and assigns the matching field. When ErpId is "PGI", it afterwards rebuilds the
 * estimate and order ids from the semicolon-separated /C and /CC values. The fields are global and
 * mutable, so ParseCommandLine must run before code reads them; GetValueCustom reads entries out
 * of Custom.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace Minetec.Common
{
    public static class ParamsStartUp
    {
        /// <summary>
        /// Liste des paramétres du logiciel
        /// les noms des variables doivent etre les memes que ceux entrés manuellement dans la ligne de commande
        /// exemple /cmd=sch01;c;150;velo => la fonction de conversion les assigne aux variables globales
        /// stocker dans ce module
        /// </summary>
        /// 

        // contient la ligne de commandes
        public static string CommandLine = "";

        /// <summary>
        /// Stays null unless ParseCommandLine copies the process arguments, which it does only
        /// while CommandLine is empty; a null value makes parsing return false.
        /// </summary>
        public static string[] CommandLineArgs = null;

        // contient le répertoire courant
        public static string CurrentDirectory = "";

        // r├®pertoire des donn├®es (fichiers .inn)
        public static string DirectoryData = "";

        // mode simple
        public static string OperationMode = "";

        /// <summary>
        /// Set by /C, or by the PGI rewrite when SoucheC is GCC; nothing here resets it to false.
        /// </summary>
        public static bool IsOrderEdit = false;

        /// <summary>
        /// Set by /D, or by the PGI rewrite when SoucheC is GDC.
        /// </summary>
        public static bool IsEstimateEdit = false;

        public static string FormName = "";

        /// <summary>
        /// Becomes true as soon as /LOGIN appears; any value after it is ignored.
        /// </summary>
        public static bool Login = false;

        //Compte utilisateur
        public static string UserName = "";

        // Mot de passe
        public static string Password = "";

        public static string Language = "FR";

        // commande à traiter
        public static string OrderId = "";

        /// <summary>
        /// Raw /CC value. Under ErpId PGI it is cleared and rebuilt from SoucheCC together with
        /// NumberBPPTarget or LineErpCC.
        /// </summary>
        public static string OrderTargetId = "";

        // devis à traiter
        public static string EstimateId = "";

        public static string EstimateTargetId = "";

        // Désignation du produit
        public static string Designation = "";

        // ligne de commande à modifier
        public static int LineNumber = 0;

        /// <summary>
        /// Parsed from /LC with int.Parse; a non-numeric value makes ParseCommandLine return false.
        /// </summary>
        public static int LineTargetNumber = 0;

        // prospect
        public static string ProspectId = "";

        // client
        public static string CustomerId = "";

        // article
        public static string ArticleId = "";

        // multi lignes
        public static bool MultiLinesMode = false;

        /// <summary>
        /// Either spelling, /AUTO_VALIDATION or /AUTOVALIDATION, sets it; the key's presence alone
        /// counts.
        /// </summary>
        public static bool AutoValidation = false;

        // ERP
        public static string ErpId = "";

        // Dossier
        public static int FileNumber = 0;

        // Chaine de personnalisation
        public static string Custom = "";
        
        // Souche pour appel par PGI
        public static string SoucheC = "";

        /// <summary>
        /// These ERP fields are filled only when /C or /CC holds at least three semicolon-separated
        /// parts.
        /// </summary>
        public static string SoucheCC = "";

        public static string NaturePiece = "";

        public static string NaturePieceC = "";

        public static string NaturePieceCC = "";

        public static string LineErpC = "";

        public static string LineErpCC = "";

        public static string NumberBPP = "";

        public static string NumberBPPTarget = "";

        // Quantité
        public static double Quantity = 0;

        // Prix unitaire
        public static double UnitPrice = 0;

        // Remise
        public static double Discount = 0;

        // Prix total
        public static double Price = 0;

        private const string PAR_FORM = "/F";
        private const string PAR_LOGIN = "/LOGIN";
        private const string PAR_USR = "/U";
        private const string PAR_MDP = "/PWD";
        private const string PAR_CMD = "/C";
        private const string PAR_DEVIS = "/D";
        private const string PAR_CMD_CIBLE = "/CC";
        private const string PAR_DEVIS_CIBLE = "/DC";
        private const string PAR_LIG_CMD = "/L";
        private const string PAR_LIG_CMD_CIBLE = "/LC";
        private const string PAR_MODE = "/M";
        private const string PAR_EXPORT = "/E";
        private const string PAR_CLI = "/IDCLI";
        private const string PAR_PRO = "/IDPRO";
        private const string PAR_DESC = "/DESC";
        private const string PAR_DOS = "/DOS";
        private const string PAR_ART = "/A";
        private const string PAR_LANGUE = "/LA";
        private const string PAR_CUSTOM = "/CUSTOM";
        private const string PAR_AUTO_VALIDATION = "/AUTO_VALIDATION";
        private const string PAR_AUTO_VALIDATION2 = "/AUTOVALIDATION";  
        public const string PAR_ERP = "/ERP";

        public const string NewMode = "A";
        public const string ModificationMode = "M";
        public const string DuplicationMode = "D";
        public const string SuppressionnMode = "S";
        public const string RenameMode = "R";

        /// <summary>
        /// Analyse la ligne de commande pour renseigner les paramètres globaux
        /// </summary>
        public static bool ParseCommandLine()
        {
            // on gère une ligne de commande asp.net
            if (String.IsNullOrEmpty(ParamsStartUp.CommandLine))
            {
                // Only an empty CommandLine triggers this copy, so a host that presets CommandLine
                // must also preset CommandLineArgs. GetCommandLineArgs puts the program path
                // first, so a length of one below means no real arguments.
                ParamsStartUp.CommandLine = Environment.CommandLine;
                ParamsStartUp.CommandLineArgs = Environment.GetCommandLineArgs();
            }

            CurrentDirectory = System.Environment.CurrentDirectory;
            string[] src = null;

            try
            {
                src = CommandLineArgs;

                if (src == null) return false;

                // Avec Clickone, le Parsing est fait dans le programme .exe chargé par ClickOne
                // donc Netnotif ne reçoit plus de ligne de commande
                if (src.Length <= 1)
                {
                    // Dans ce ca récupérer la ligne de commandes par http
                    if (ParamsStartUp.IsSmartClient())
                    {
                        // A null result keeps the original array; parsing gives up only when that
                        // array is empty.
                        string[] srcHttp = ConversionLigneCommandshttp();
                        if (srcHttp != null) src = srcHttp;
                        else if (src.Length <= 0) return false;
                    }
                }
                if (src == null) return false;
                // les mots clef sont precedé de /
                int separateurCommandLine = 0;
                string id = "";
                string value = "";
                string toParse = "";

                foreach (string s in src)
                {
                    // The added space makes IndexOf(" ") always succeed, so a bare key such as
                    // /LOGIN yields id "/LOGIN" and an empty value. Example: "/C X;GCC;42" gives
                    // id "/C" and value "X;GCC;42". Key and value must sit in one argument, as a
                    // quoted argument or an entry built by ConversionLigneCommandshttp.
                    toParse = s.Trim() + " ";
                    // An argument with no "/" anywhere in it is skipped; the slash does not have
                    // to come first.
                    separateurCommandLine = toParse.IndexOf("/");

                    if (separateurCommandLine >= 0)
                    {
                        separateurCommandLine = toParse.IndexOf(" ");
                        id = toParse.Substring(0, separateurCommandLine).Trim();
                        value = toParse.Substring(separateurCommandLine + 1).Trim();
                        // Matching is exact and case-sensitive, and unknown ids are ignored. A
                        // repeated key overwrites the earlier value.
                        switch (id)
                        {
                            case PAR_FORM:
                                FormName = value;
                                break;
                            case PAR_LOGIN:
                                Login = true;
                                break;
                            case PAR_USR:
                                UserName = value;
                                break;
                            case PAR_MDP:
                                Password = value;
                                break;
                            case PAR_CMD:
                                IsOrderEdit = true;
                                OrderId = value;

                                string[] liaison;
                                // Example: "X;GCC;42" gives NaturePieceC "X", SoucheC "GCC" and
                                // NumberBPP "42", and LineErpC keeps the whole string. With fewer
                                // than three parts, these fields stay unchanged.
                                liaison = value.Split(';');

                                if (liaison.Length >= 3)
                                {
                                    NaturePieceC = liaison[0].Trim();
                                    SoucheC = liaison[1].Trim();
                                    NumberBPP = liaison[2].Trim();
                                    LineErpC = value;
                                }
                                break;
                            case PAR_CMD_CIBLE:
                                OrderTargetId = value;

                                string[] liaisonCC;
                                liaisonCC = value.Split(';');

                                if (liaisonCC.Length >= 3)
                                {
                                    // Same split as /C, applied to the target fields; NaturePiece
                                    // also receives the first part.
                                    NaturePiece = NaturePieceCC = liaisonCC[0].Trim();
                                    SoucheCC = liaisonCC[1].Trim();
                                    NumberBPPTarget = liaisonCC[2].Trim();
                                    LineErpCC = value;
                                }
                                break;
                            case PAR_DEVIS:
                                IsEstimateEdit = true;
                                EstimateId = value;
                                break;
                            case PAR_DEVIS_CIBLE:
                                EstimateTargetId = value;
                                break;
                            case PAR_LIG_CMD:
                                // int.Parse throws on non-numeric text. The outer catch then
                                // returns false, while fields assigned from earlier arguments stay
                                // set.
                                LineNumber = int.Parse(value);
                                break;
                            case PAR_LIG_CMD_CIBLE:
                                LineTargetNumber = int.Parse(value);
                                break;
                            case PAR_MODE:
                                OperationMode = value;
                                break;
                            /* A partir d'ici personnaliser */
                            case PAR_CLI:
                                CustomerId = value;
                                break;
                            case PAR_PRO:
                                ProspectId = value;
                                break;
                            case PAR_DOS:
                                FileNumber = int.Parse(value);
                                break;
                            case PAR_DESC:
                                Designation = value;
                                // Runs only when no positive FileNumber is set yet, for example by
                                // an earlier /DOS, and a "$" appears after the first character.
                                // Example: "123$Frame" gives FileNumber 123, while "$Frame" is
                                // left alone.
                                if ((FileNumber <= 0) && (value.IndexOf("$") > 0))
                                {
                                    try
                                    {
                                        FileNumber = Int32.Parse(value.Substring(0, value.IndexOf("$")));
                                    }
                                    catch (Exception)
                                    {
                                        // The surrounding catch takes this exception, so
                                        // ParseCommandLine returns false and the message does not
                                        // reach the caller.
                                        throw new System.Exception("Le numéro de dossier n'a pas été renseigné !");
                                    }
                                }
                                break;
                            case PAR_CUSTOM:
                                Custom = value;
                                break;
                            case PAR_ART:
                                ArticleId = value;
                                break;
                            case PAR_AUTO_VALIDATION:
                                AutoValidation = true;
                                break;
                            case PAR_AUTO_VALIDATION2:
                                AutoValidation = true;
                                break;
                            case PAR_ERP:
                                ErpId = value;
                                break;
                            default:
                                break;
                        }
                    }
                }
            }
            catch (System.Exception)
            {
                // Any parse failure ends here; fields already assigned keep their values.
                return false;

            }
            
            // This block runs outside the try, so its exception reaches the caller. It clears the
            // ids parsed from /C, /CC, /D and /DC and rebuilds them from the ERP fields. SoucheC
            // is empty unless /C carried at least three parts.
            if (ErpId == "PGI")
            {
                EstimateId = "";
                OrderId = "";
                EstimateId = "";
                EstimateTargetId = "";
                OrderTargetId = "";

                if ((string.IsNullOrEmpty(SoucheC)))
                    throw new System.Exception("Attention, l'appel du configurateur par " + ErpId + " doit se faire impérativement avec le champs GL_NATUREPIECEG !");

                switch (SoucheC)
                {
                    // GDC maps to an estimate and GCC to an order. With NaturePieceC "TMP", the
                    // whole /C value is used instead of its third part. With "X;GCC;42", OrderId
                    // becomes "42" and IsOrderEdit is set. Any other souche leaves both ids empty.
                    case "GDC":
                        if (NaturePieceC != "TMP")
                        {
                            EstimateId = NumberBPP.ToString();
                        }
                        else
                            EstimateId = LineErpC;
                        IsEstimateEdit = true;
                        break;
                    case "GCC":
                        if (NaturePieceC != "TMP")
                        {
                            OrderId = NumberBPP.ToString();
                        }
                        else
                            OrderId = LineErpC;
                        IsOrderEdit = true;
                        break;
                    default:
                        break;
                }

                // Same mapping for the target ids, but no edit flag is set.
                switch (SoucheCC)
                {
                    case "GDC":
                        if (NaturePieceCC != "TMP")
                        {
                            EstimateTargetId = NumberBPPTarget.ToString();
                        }
                        else
                            EstimateTargetId = LineErpCC;
                        break;
                    case "GCC":
                        if (NaturePieceCC != "TMP")
                        {
                            OrderTargetId = NumberBPPTarget.ToString();
                        }
                        else
                            OrderTargetId = LineErpCC;
                        break;
                    default:
                        break;
                }
            }
       
            return true;
        }


        // Recupér la valeur pour la ligne de commande sans le mot EX: GetValueCustom("/cusMAGASIN=") retroune SHZ01

        public static string GetValueCustom(string key)
        {
            string[] custom;
            IEnumerable<string> valueCustomQUery;

            // An empty Custom, or no entry starting with key, gives an empty string. Replace
            // removes every occurrence of key in the matched entry, not only the leading one.
            if (Custom != "")
            {
                custom = Custom.Split(';');
                valueCustomQUery = custom.Where(myvalue => myvalue.StartsWith(key)).Select(myvalue => myvalue.Replace(key, string.Empty));

                if (valueCustomQUery.Any())
                    return valueCustomQUery.First().ToString();
            }
            return "";
        }

        public static string[] ConversionLigneCommandshttp()
        {
            int i = 0;
            int indice = 0;
            int ipos2 = 0;
            string[] Res = null;
            string mylignecommand = null;

            // Example: a command line ending in "?C=12,U=bob#top" becomes "C 12,U bob" and then
            // the entries "/C 12" and "/U bob", the form ParseCommandLine expects.
            mylignecommand = Environment.CommandLine.Trim();
            // Only %20 is decoded. Every "=" becomes a space, including any inside values.
            mylignecommand = mylignecommand.Replace("%20", " ");
            mylignecommand = mylignecommand.Replace("=", " ");

            indice = mylignecommand.IndexOf("?");
            // Without a "?" the method returns null, which ParseCommandLine treats as no
            // replacement.
            if (indice >= 0)
            {
                mylignecommand = mylignecommand.Substring(indice + 1);
                ipos2 = mylignecommand.IndexOf("#");
                if (ipos2 >= 0)
                {
                    mylignecommand = mylignecommand.Substring(0, ipos2);
                }
                Res = mylignecommand.Split(',');
                i = 0;
                while (i < Res.Length)
                {
                    Res[i] = "/" + Res[i].Trim();
                    i++;
                }
            }
            return Res;
        }

        /// <summary>
        /// Si la formn ' est smart client ou pas
        /// </summary>
        /// <returns></returns>
        public static bool IsSmartClient()
        {
            bool estok = false;

            try
            {
                //Vérifie si on a les droits sur le répertoire d'installation
                DirectoryInfo filetest = new DirectoryInfo(AppDomain.CurrentDomain.SetupInformation.ApplicationBase);
                // The result depends only on whether building a DirectoryInfo for ApplicationBase
                // throws; the directory itself is not read.
                estok = true;
            }
            catch (Exception)
            {
                estok = false;
            }
            return estok;
        }


    }


}
