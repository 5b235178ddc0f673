/*
 * Hands out a new DataAccessDescription, typed as IDataAccessDescription, on each call.
 */
namespace Minetec.DataAccess
{
  public class DataAccessDescriptionFactory
  {
    public IDataAccessDescription CreateInstance()
    {
      return new DataAccessDescription();
    }
  }
}
