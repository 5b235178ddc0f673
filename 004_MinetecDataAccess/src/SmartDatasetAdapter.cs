/*
 * Moves data between named data accesses and smart datasets. Queries run on an IDataAccess looked
 * up by name through the services manager, and each reader row becomes a child dataset whose
 * values are converted to the field's schema type. GetSmartDataset with a query only builds its
 * schema from the reader's columns, while Fill and the schema-taking overloads clone a template
 * child per row from a caller schema. PutSmartDataset inserts each child in one transaction,
 * GetSchema and GetSchemaCollectionTable derive schemas from query columns, and GetQuery builds
 * SELECT text from a schema type.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Minetec.SmartDataset;
using Minetec.Common.Services;
using System.Diagnostics;
using Minetec.Common;


namespace Minetec.DataAccess
{
  internal class SmartDatasetAdapter : ISmartDatasetAdapter
  {
    /// <summary>
    /// Uses the "System" data access, a root named "Table" and no trimming.
    /// </summary>
    public ISmartDataset GetSmartDataset(string query)
    {
      return GetSmartDataset("System", query, "Table", false);
    }
    public ISmartDataset GetSmartDataset(string dataAccessName, string query)
    {
      return GetSmartDataset(dataAccessName, query, "Table", false);
    }
    public ISmartDataset GetSmartDataset(string dataAccessName, string query, bool noSpace)
    {
      return GetSmartDataset(dataAccessName, query, "Table", noSpace);
    }
    public ISmartDataset GetSmartDataset(string dataAccessName, string query, string smartDatasetName)
    {
      return GetSmartDataset(dataAccessName, query, "Table", false);
    }
    /// <summary>
    /// The schema is a root type holding a "Row" object entry, plus a "Row" type with one field per
    /// column typed from the column's .NET type; each reader row then becomes a "Row" child of the
    /// result.
    /// </summary>
    public ISmartDataset GetSmartDataset(string dataAccessName, string query, string smartDatasetName, bool TrimEnabled)
    {
      Stopwatch localStopWatch = new Stopwatch();
      localStopWatch.Start();
      Debug.Print("Début GetSmartDataset {0} Query {1} : {2}\n", DateTime.Now, dataAccessName, query);
      ISmartDataset Result = null;
      // The data access is disposed only after the reader's using block has closed the reader.
      IDataAccess da = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
      using (IDataReader r = da.GetDataReader(query))
      {
        Debug.Print("Durée {0} GetSmartDataset,GetDataReader\n", localStopWatch.ElapsedMilliseconds);
        ISmartSchema s = SmartSchemaFactory.CreateInstance(smartDatasetName);
        ISmartDataComplexType c = s.Add(smartDatasetName);
        c.Add("Row", SDType.sdObject);
        ISmartDataComplexType cr = s.Add("Row");
        for (int i = 0; i < r.FieldCount; i++)
        {
          // The same normalization is applied when values are looked up per row, so a column named
          // KEY is declared and found as "Key".
          string fieldName = SystemFieldNormalize(r.GetName(i));
          cr.Add(fieldName, SmartDataHelper.GetSDType(r.GetFieldType(i)));
        }
        Result = SmartDatasetFactory.CreateInstance(smartDatasetName, s);
        while (r.Read())
        {
          ISmartDataset crd = Result.Childs.Add("Row");
          for (int i = 0; i < r.FieldCount; i++)
          {
            object o = r.GetValue(i);
            // Null and DBNull values are skipped, leaving the field at its default value.
            if ((o != null) && (o != DBNull.Value))
            {
              string fieldName = SystemFieldNormalize(r.GetName(i));
              ISmartData d = crd[fieldName];
              SDType t = d.DataType.sdType;
              // A raw value whose runtime type differs from the field's current value type is
              // first converted to the declared SDType.
              if (o.GetType() != d.Value.GetType()) o = SmartDataHelper.SDTypeToObject(d.DataType.sdType, o);
              if (TrimEnabled)
              {
                // Trimming applies only to string fields and runs after conversion, so "ABC  " is
                // stored as "ABC".
                if (t == SDType.sdString) o = o.ToString().Trim();
              }
              ((ISmartDataAdmin)d).InternalSetValue(o, false);
            }
          }
        }
      }
      da.Dispose();
      localStopWatch.Stop();
      // The logged count is the number of rows read.
      Debug.Print("Durée {0} Nb enr. {1}\n", localStopWatch.ElapsedMilliseconds, Result.Childs.Count);
      return Result;
    }
    public void PutSmartDataset(string dataAccessName, ISmartDataset smartDataset, bool clearData)
    {
      // The dataset's own name is used as the table name.
      this.PutSmartDataset(dataAccessName, smartDataset.Name, smartDataset, clearData);
    }

    public void PutSmartDataset(string dataAccessName, string tableName, ISmartDataset smartDataset, bool clearData)
    {
      using (IDataAccess da = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName))
      {
        // The optional clearing and all inserts share one transaction; an insert failure rolls
        // back and rethrows the original exception.
        da.BeginTrans();
        // Runs only when clearData is set, with an empty condition and no parameters.
        if (clearData) da.Delete(tableName, "", null);
        try
        {
          foreach (ISmartDataset ds in smartDataset.Childs)
          {
            // One parameter per field of the child, carrying its name, value and SDType; the query
            // is deferred and enumerated by Insert.
            IEnumerable<IDataAccessParameter> parameters = from smartData in ds select (IDataAccessParameter)new DataAccessParameter(smartData.Name, smartData.Value, smartData.DataType.sdType);
            da.Insert(tableName, parameters);
          }
          da.CommitTrans();
        }
        catch
        {
          da.RollBack();
          throw;
        }
      }
    }

    /// <summary>
    /// Maps KEY, TEXT, SHORTTEXT and VALUE in any case to a fixed casing, so "key" becomes "Key"
    /// while "Keys" is returned unchanged.
    /// </summary>
    private string SystemFieldNormalize(string fieldName)
    {
      switch (fieldName.ToUpper())
      {
        case "KEY":
          return "Key";
        case "TEXT":
          return "Text";
        case "SHORTTEXT":
          return "ShortText";
        case "VALUE":
          return "Value";
      }
      return fieldName;
    }

    /// <summary>
    /// Same header and element shape as GetSmartDataset, with caller-supplied names; returns null
    /// when the query yields no row, because the schema is built only after a successful Read.
    /// </summary>
    public ISmartSchema GetSchema(string dataAccessName, string query, string schemaName, string headerName, string elementName)
    {
      ISmartSchema Result = null;
      IDataAccess da = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
      using (IDataReader r = da.GetDataReader(query))
      {
        // Only the first row is read; it serves to confirm that data exists, since the column
        // names and types come from the reader itself.
        if (r.Read())
        {
          Result = SmartSchemaFactory.CreateInstance(schemaName);
          ISmartDataComplexType c = Result.Add(headerName);
          c.Add(elementName, SDType.sdObject);
          ISmartDataComplexType cr = Result.Add(elementName);
          for (int i = 0; i < r.FieldCount; i++)
          {
            cr.Add(SystemFieldNormalize(r.GetName(i)), SmartDataHelper.GetSDType(r.GetFieldType(i)));
          }
        }
        else Result = null;
      }
      da.Dispose();
      return Result;
    }

    public ISmartSchema GetSchemaCollectionTable(string dataAccessName, string query, string schemaName, string headerName)
    {
      return GetSchemaCollectionTable(dataAccessName, query, schemaName, headerName, "VisualBasic");
    }

    /// <summary>
    /// Builds one flat type named headerName with a field per column, holding identifier-normalized
    /// names and keeping the raw column name as Summary; a null or empty language falls back to
    /// "VisualBasic", as in the shorter overload.
    /// </summary>
    public ISmartSchema GetSchemaCollectionTable(string dataAccessName, string query, string schemaName, string headerName, string language)
    {
      ISmartSchema Result = null;
      if (string.IsNullOrEmpty(language)) language = "VisualBasic";
      IDataAccess da = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
      using (IDataReader r = da.GetDataReader(query))
      {
        // A null reader gives a null schema, while a reader with no rows still gives a schema,
        // since no row is read.
        if (r != null)
        {
          Result = SmartSchemaFactory.CreateInstance(schemaName, language);
          ISmartDataComplexType c = Result.Add(headerName);
          for (int i = 0; i < r.FieldCount; i++)
          {
            ISmartDataType d = c.Add(SystemFieldNormalize(r.GetName(i)).IdentifierNormalize(), SmartDataHelper.GetSDType(r.GetFieldType(i)));
            d.Summary = r.GetName(i);
          }
        }
        else Result = null;
      }
      da.Dispose();
      return Result;
    }
    public ISmartDataset GetSmartDataset(string query, string name, string childName, ISmartSchema smartSchema)
    {
      return GetSmartDataset("System", query, name, childName, smartSchema);
    }

    public ISmartDataset GetSmartDataset(string dataAccessName, string query, string name, string childName, ISmartSchema smartSchema)
    {
      return GetSmartDataset(dataAccessName, query, name, childName, smartSchema, false);
    }

    /// <summary>
    /// The schema must define childName with fields matching the query's normalized column names.
    /// </summary>
    public ISmartDataset GetSmartDataset(string dataAccessName, string query, string name, string childName, ISmartSchema smartSchema, bool TrimEnabled)
    {
      ISmartDataset ds = SmartDatasetFactory.CreateInstance(name, smartSchema);
      Fill(dataAccessName, query, childName, ds, TrimEnabled);
      return ds;
    }

    public void Fill(string query, string childName, ISmartDataset smartDataset)
    {
      Fill("System", query, childName, smartDataset);
    }

    public void Fill(string dataAccessName, string query, string childName, ISmartDataset smartDataset)
    {
      Fill(dataAccessName, query, childName, smartDataset, false);
    }

    /// <summary>
    /// Appends one child per reader row after any existing children, converting and optionally
    /// trimming values exactly as GetSmartDataset does.
    /// </summary>
    public void Fill(string dataAccessName, string query, string childName, ISmartDataset smartDataset, bool TrimEnabled)
    {
      Stopwatch localStopWatch = new Stopwatch();
      localStopWatch.Start();
      Debug.Print("Début {0} Query {1} {2}\n", DateTime.Now, dataAccessName, query);
      IDataAccess da = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
      using (IDataReader r = da.GetDataReader(query))
      {
        // A template child is added so it picks up its schema-driven defaults, then removed. The
        // template is the last child, so existing children are kept.
        ISmartDataset newChild = smartDataset.Childs.Add(childName);
        string xmlNewChild = SmartDatasetXmlSerializer.SerializeToString(newChild);
        smartDataset.Childs.RemoveAt(smartDataset.Childs.Count - 1);
        Debug.Print("Durée {0} GetDataReader\n", localStopWatch.ElapsedMilliseconds);
        while (r.Read())
        {
          // Each row starts from a clone of the template, so columns that are null or DBNull keep
          // the template's default values.
          ISmartDataset ds = newChild.Clone();
          for (int i = 0; i < r.FieldCount; i++)
          {
            var o = r.GetValue(i);
            if ((o != null) && (o != DBNull.Value))
            {
              string fieldName = SystemFieldNormalize(r.GetName(i));
              // Fields are found by normalized column name, so every non-null column needs a
              // matching field in childName.
              ISmartData d = ds[fieldName];
              SDType t = d.DataType.sdType;
              if (o.GetType() != d.Value.GetType()) o = SmartDataHelper.SDTypeToObject(d.DataType.sdType, o);
              if (TrimEnabled)
              {
                if (t == SDType.sdString) o = o.ToString().Trim();
              }
              ((ISmartDataAdmin)d).InternalSetValue(o, false);
            }
          }
          smartDataset.Childs.Add(ds, false);
        }
      }
      da.Dispose();
      localStopWatch.Stop();
      // The logged count includes any children that existed before the fill.
      Debug.Print("Durée {0} Nb enr. {1}\n", localStopWatch.ElapsedMilliseconds, smartDataset.Childs.Count);
    }

    public string GetQuery(ISmartSchema smartSchema, string childName, string tableName, string clause)
    {
      return GetQuery(smartSchema, childName, "", tableName, clause);
    }

    /// <summary>
    /// Lists the fields of childName in schema order, keeping only names starting with prefix when
    /// one is given; fields A and B with clause "x=1" on table T give "SELECT A, B FROM T WHERE
    /// x=1".
    /// </summary>
    public string GetQuery(ISmartSchema smartSchema, string childName, string prefix, string tableName, string clause)
    {
      ISmartDataComplexType cd = smartSchema[childName];
      string Result = "SELECT";
      string Separator = " ";
      foreach (ISmartDataType t in cd)
      {
        if ((prefix == "") || t.Name.StartsWith(prefix))
        {
          Result += Separator + t.Name;
          // The separator starts as a space and becomes a comma after the first field taken.
          Separator = ", ";
        }
      }
      Result += " FROM " + tableName;
      // An empty clause leaves out the WHERE part.
      if (clause != "") Result += " WHERE " + clause;
      return Result;
    }
  }
}
