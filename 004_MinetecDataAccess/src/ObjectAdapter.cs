/*
 * Loads database rows as objects. TableAttribute on TInterface supplies the table name, and
 * ColumnAttribute on its properties supplies the columns. From these it builds a SELECT and
 * rewrites an optional WHERE clause from property names to column names through the SQLTranslator
 * parse tree. The query runs on the data access that IDataAccessManager returns by name. Each row
 * becomes a new T whose properties are filled by position-matched columns.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Minetec.Common.Services;

namespace Minetec.DataAccess
{
    internal class ObjectAdapter:IObjectAdapter
    {
        public IEnumerable<TInterface> GetObject<TInterface, T>(string clause)
            where T : class, TInterface, new()
        {
            return GetObject<TInterface, T>("System", clause);
        }

        public IEnumerable<TInterface> GetObject<TInterface, T>(string dataAccessName, string Clause) where T : class, TInterface, new()
        {
            // Only attributes declared on TInterface itself count, since inherit is false; without
            // one the method throws before touching the database.
            if (typeof(TInterface).GetCustomAttributes(typeof(TableAttribute), false).Any()==false)
                throw new Exception("Pas bon");


            // Pairs each property name with its column name; properties lacking ColumnAttribute
            // are left out of the SELECT and never set.
            var tuples = (from property in typeof(TInterface).GetProperties() where property.GetCustomAttributes(typeof(ColumnAttribute), false).Any() select new KeyValuePair<string,string>(property.Name, ((ColumnAttribute) property.GetCustomAttributes(typeof (ColumnAttribute), false).First()).Name));
            if (!tuples.Any())
                throw new Exception("Pas bon");

            var dictionary = new Dictionary<string, string>();
            foreach (var tupla in tuples)
                dictionary.Add(tupla.Key, tupla.Value);

            // Example: properties Id→"ID" and Label→"LIB" on table "T" give "SELECT ID, LIB FROM
            // T".
            var str1 = new StringBuilder("SELECT");
            string str2 = " ";
            foreach (var field in dictionary.Values)
            {
                str1.Append(str2);
                str1.Append(field);
                str2 = ", ";
            }
            str1.Append(" FROM ");
            str1.Append(((TableAttribute)typeof(TInterface).GetCustomAttributes(typeof(TableAttribute), false).First()).Name);
            // Only an exact empty string skips the WHERE part; any other clause has identifiers
            // that equal a property name swapped for that property's column name.
            if (Clause!="")
            {
                str1.Append(" WHERE ");
                str1.Append(TranslateClauseFields(dictionary, Clause));
            }

            var dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
            var dataReader = dataAccess.GetDataReader(str1.ToString());
            var list = new List<TInterface>();
            while (dataReader.Read())
            {

                var newObject = new T();
                // Reader column i is paired with dictionary entry i. A value is set only when the
                // names match, it is not DBNull, and T has that property; SetValue throws if the
                // reader's value type doesn't fit the property.
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    if (dictionary.ElementAt(i).Value == dataReader.GetName(i) && 
                        dataReader.GetValue(i) != null && !(dataReader.GetValue(i) is DBNull) && typeof(T).GetProperty(dictionary.ElementAt(i).Key)!=null)
                        typeof(T).GetProperty(dictionary.ElementAt(i).Key).SetValue(newObject, dataReader.GetValue(i), null);
                }
                list.Add(newObject);
            }
            // Disposed after every row has been copied into the list.
            dataAccess.Dispose();
            return list;
        }


        /// <summary>
        /// Walks the tree depth first, renaming in place each identifier node whose text exactly
        /// matches a property name (case-sensitive).
        /// </summary>
        void RTranslateClauseFields(Dictionary<string, string> fields, SQLTranslator.ParseTreeNode parseTreeNode)
        {
            if (parseTreeNode.GetToken() == SQLTranslator.TokenType.Ident)
                if (fields.ContainsKey(parseTreeNode.GetTokenText()))
                    parseTreeNode.SetTokenText(fields[parseTreeNode.GetTokenText()]);

            if (parseTreeNode.GetChildCount() > 0)
            {
                foreach (var child in parseTreeNode.GetSubNodes())
                    RTranslateClauseFields(fields, child);

            }
        }

        /// <summary>
        /// Parses the clause as a condition, renames fields in the tree, then turns the tree back
        /// into SQL text with DBChangeSQL.
        /// </summary>
        string TranslateClauseFields(Dictionary<string, string> fields, string clause)
        {
            var parser = new SQLTranslator.Parser();
            parser.init(clause);
            var tree = parser.ParseCondition();
            RTranslateClauseFields(fields, tree);
            var changeSql = new SQLTranslator.DBChangeSQL();

            return changeSql.ConditionalTranslate(tree);
        }
    }
}
