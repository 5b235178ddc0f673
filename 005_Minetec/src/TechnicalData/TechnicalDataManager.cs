/*
 * Creates the ERP exports for named data accesses and writes assemblies out. The manager hands out
 * an export only when the data access manager describes that name. The base export inserts each
 * node of an assembly into the database within one transaction and keeps the assembly once the
 * transaction is committed. The Divalto export only collects assemblies, which WriteXML_P and
 * WriteXML_N later save as XML files. Init empties the collected assemblies between exports.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Minetec.Common.Services;
using Minetec.DataAccess;
using Minetec.SmartDataset;

namespace Minetec.TechnicalData
{
    internal class TechnicalDataManager : ITechnicalDataManager
    {
        private static bool Described(string dataAccessName)
        {
            return ServicesManager.Services.GetService<IDataAccessManager>().DataAccessDescriptions.Any(d => d.Name == dataAccessName);
        }

        public ITechnicalDataDivalto DivaltoErp(string dataAccessName) { return Described(dataAccessName) ? new TechnicalDataDivalto(dataAccessName) : null; }
        public ITechnicalData CegidErp(string dataAccessName) { return Described(dataAccessName) ? new TechnicalData(dataAccessName) : null; }
    }

    /// <summary>
    /// Export into the ERP's database: each node of an assembly that holds fields is a row of the
    /// table named after the node, its fields the columns; one assembly is written in one transaction.
    /// </summary>
    internal class TechnicalData : ITechnicalData
    {
        protected readonly string DataAccessName;
        protected readonly List<ISmartDataset> Assemblies = new List<ISmartDataset>();

        public TechnicalData(string dataAccessName) { DataAccessName = dataAccessName; }

        /// <summary>
        /// Fetched from the services on every read, not cached.
        /// </summary>
        protected IDataAccess DataAccess { get { return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(DataAccessName); } }

        public bool ErpExist
        {
            get
            {
                // Any failure to connect, of whatever type, reads as false.
                try { DataAccess.Connect(); return true; }
                catch (Exception) { return false; }
            }
        }

        public void Init() { Assemblies.Clear(); }

        /// <summary>The node and all the nodes below it.</summary>
        protected static IEnumerable<ISmartDataset> Nodes(ISmartDataset node)
        {
            // Parent before children, depth first: a head with children X and Y, X having child Z,
            // gives head, X, Z, Y.
            return new[] { node }.Concat(node.Childs.SelectMany(Nodes));
        }

        public virtual void AssemblyCreate(ISmartDataset smartDataset)
        {
            // Read once so that begin, inserts, commit and rollback all run on the same access.
            IDataAccess dataAccess = DataAccess;
            try
            {
                dataAccess.BeginTrans();
                // Nodes without fields write no row.
                foreach (ISmartDataset node in Nodes(smartDataset).Where(n => n.Count > 0))
                    dataAccess.Insert(node.Name, node.Select(d => (IDataAccessParameter)new DataAccessParameter(d.Name, d.Value, d.DataType.sdType)).ToList());
                dataAccess.CommitTrans();
            }
            catch (Exception ex)
            {
                dataAccess.RollBack();
                // Every failure is rolled back and rethrown as TechnicalDataManagerException
                // carrying the original message.
                throw new TechnicalDataManagerException(ex.Message, "Création de l'assemblage " + smartDataset.Name, "Vérifier les tables de l'ERP (" + DataAccessName + ")");
            }
            // Reached only after a commit, so a failed assembly is not kept.
            Assemblies.Add(smartDataset);
        }
    }

    /// <summary>Divalto imports files: the assemblies are kept, then written as P and N files in PathXML.</summary>
    internal class TechnicalDataDivalto : TechnicalData, ITechnicalDataDivalto
    {
        public TechnicalDataDivalto(string dataAccessName) : base(dataAccessName) { }

        public string PathXML { get; set; }
        public int FileNumber { get; set; }
        public string OrderId { get; set; }

        /// <summary>
        /// No database write: the assembly waits for the XML files.
        /// </summary>
        public override void AssemblyCreate(ISmartDataset smartDataset) { Assemblies.Add(smartDataset); }

        /// <summary>P: the head node of each assembly.</summary>
        public void WriteXML_P() { Write("P", Assemblies); }

        /// <summary>N: the nodes below the heads.</summary>
        public void WriteXML_N() { Write("N", Assemblies.SelectMany(a => Nodes(a).Skip(1))); }

        private void Write(string kind, IEnumerable<ISmartDataset> nodes)
        {
            // The file name joins kind, FileNumber and OrderId: kind "P", FileNumber 3 and OrderId
            // "A12" give P3_A12.xml in PathXML, and a null PathXML leaves a relative path. Each
            // field becomes an element holding its text.
            new XElement(kind, new XAttribute("OrderId", OrderId ?? ""), new XAttribute("FileNumber", FileNumber),
                from node in nodes select new XElement(node.Name, from d in node select new XElement(d.Name, d.ToString)))
                .Save(Path.Combine(PathXML ?? "", kind + FileNumber + "_" + OrderId + ".xml"));
        }
    }
}
