using System;
using System.ComponentModel;
using Minetec.Components;

namespace Minetec.SmartBuilder.UI
{
    /// <summary>
    /// Builds a report of the dataset of SmartDataSetBindingSource with the XSLT template
    /// TemplateReport into OutputFolderReports, and opens it when OpenReportAfterGenerate.
    /// </summary>
    public class ReportBuilder : Component
    {
        public ReportBuilder() { }

        public ReportBuilder(IContainer container) { container?.Add(this); }

        public bool OpenReportAfterGenerate { get; set; }
        /// <summary>File of the FOP output ("(aucun)": none).</summary>
        public string OutputFileFOP { get; set; }
        public string OutputFolderReports { get; set; }
        public SmartDataSetBindingSource SmartDataSetBindingSource { get; set; }
        /// <summary>XSLT template, relative to the program's folder.</summary>
        public string TemplateReport { get; set; }

        public void GenerateTemplateToOpenXml()
        {
            // The report generation itself comes with the reports work.
            throw new NotImplementedException("ReportBuilder.GenerateTemplateToOpenXml");
        }
    }
}
