/*
 * Declares an empty class with only a parameterless constructor.
 */
namespace Minetec.Common
{
  public class Context
  {
    public Context ()
    {
    }
  }
}
