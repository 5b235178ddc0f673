using System.Collections.Generic;

namespace Minetec.Projects
{
    /// <summary>The projects of the design environment (a service), as the smart page selector reads them.</summary>
    public interface IProjectManager
    {
        IProject GetCurrentProject();
    }

    public interface IProject
    {
        /// <summary>The project's files whose name ends with the extension.</summary>
        IEnumerable<IProjectFile> GetFiles(string extension);
    }

    public interface IProjectFile
    {
        string Name { get; }
    }
}
