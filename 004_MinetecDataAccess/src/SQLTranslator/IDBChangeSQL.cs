/*
 * COM-visible contract that rewrites an SQL string and exposes a TranslatorContext.
 */
using System;
using System.Runtime.InteropServices;

namespace Minetec.DataAccess.SQLTranslator
{
    [ComVisible(true)]
    [Guid("b76C4188-EBEB-4C2C-A956-B388cda61e0B")]
    public interface IDBChangeSQL
    {
        string ChangeSQL(string sql);
        TranslatorContext TranslatorContext { get; }
    }
}
