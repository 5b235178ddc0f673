/*
 * Opens a file read-only, letting other readers share it, and hands the stream to LoadStream. The
 * stream is closed as soon as LoadStream returns, so LoadStream must finish reading first.
 */
using System.IO;

namespace Minetec.Common
{
  public abstract class ConfigurationLoaderBase<T> : IConfigurationLoader<T>
  {
    #region IConfigurationLoader<T> implementation

    public virtual T LoadFile (string fileName) {
      using (var fs = new FileStream (fileName, FileMode.Open, FileAccess.Read, FileShare.Read)) {
        return this.LoadStream (fs);
      }
    }

    public abstract T LoadStream (Stream stream);

    #endregion IConfigurationLoader<T> implementation
  }
}
