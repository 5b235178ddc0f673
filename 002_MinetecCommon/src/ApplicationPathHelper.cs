/*
 * Holds process-wide static path settings and loads configuration text from disk or from embedded
 * resources. Assemblies defaults to the executing assembly's directory. Templates is recomputed
 * from Assemblies on every read, while Project copies it once, on its first read.
 * TryGetConfigurationFile looks in Assemblies first, then in the manifest resources of the
 * assemblies in ResourceFileAssemblies.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace Minetec.Common
{
  public class ApplicationPathHelper
  {
    public static string Templates {
      get {
        return Path.Combine (Assemblies, "Templates");
      }
    }

    /// <summary>
    /// An empty string means not set, so assigning "" restores the default on the next read.
    /// </summary>
    private static string _Assemblies = "";

    public static string Assemblies {
      set {
        _Assemblies = value;
      }
      get {
        if (_Assemblies == "")
          _Assemblies = Path.GetDirectoryName (Assembly.GetExecutingAssembly ().Location);

        return _Assemblies;
      }
    }

    /// <summary>
    /// Alternative to search xml configurations file if the xml files are not exist into the assemblies folder.
    /// </summary>
    private static List<Assembly> _ResourceFileAssemblies = new List<Assembly> () { 
      Assembly.GetExecutingAssembly ()
    };

    public static List<Assembly> ResourceFileAssemblies {
      get {
        return _ResourceFileAssemblies;
      }
    }

    public static string GetGlobalAssemblies (string partialName) {
      // Replaces every occurrence, case-sensitively. A location ending in Minetec.Common.dll, with
      // partialName Minetec.Data, comes back ending in Minetec.Data.dll, and a directory whose
      // name contains that text changes as well.
      return Assembly.GetExecutingAssembly ().Location.Replace ("Minetec.Common", partialName);
    }

    private static string _Project = "";

    public static string Project {
      set {
        _Project = value;
      }
      get {
        // If Assemblies is set after Project was first read, Project keeps the older directory.
        if (_Project == "")
          _Project = Assemblies;

        return _Project;
      }
    }

    /// <summary>
    /// Try to find file of Configuration into the xml Folder of Bin.
    /// If not existing a xml file in the specified directory, a xml file will be search into the executing assembly resources file.
    /// </summary>
    public static bool TryGetConfigurationFile (string fileName, string extension, out string xml) {
      fileName = Path.ChangeExtension (fileName, extension);
      string configurationFileName = Path.Combine (Assemblies, fileName);

      if (File.Exists (configurationFileName)) {
        using (var sr = new StreamReader (configurationFileName)) {
          xml = sr.ReadToEnd ();
        }

        return true;
      } else {
        if (ResourceFileAssemblies.Any ()) {
          // Names match by suffix, so settings.xml also matches mysettings.xml. Among several
          // matches the last one wins, so later assemblies in the list override earlier ones.
          IEnumerable<KeyValuePair<string, Assembly>> resources = from ressourceFileAssembly 
                                                                  in ResourceFileAssemblies 
                                                                  from fullName 
                                                                  in ressourceFileAssembly.GetManifestResourceNames () 
                                                                  where fullName.EndsWith (fileName) 
                                                                  select new KeyValuePair<string,Assembly> (fullName, ressourceFileAssembly);
          if (resources.Any ()) {
            Stream asmStream = resources.Last ().Value.GetManifestResourceStream (resources.Last ().Key);
            if (asmStream != null) {
              using (StreamReader sr = new StreamReader (asmStream)) {
                xml = sr.ReadToEnd ();
              }

              return true;
            }
          }
        }

        // Reached when no resource matched and also when the matching resource stream is null.
        xml = "";
        return false;
      }
    }
  }
}
