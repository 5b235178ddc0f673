using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.IO.Packaging;
using System.Xml;
using System.Xml.Xsl;
using Minetec.Common;
using Minetec.Components;
using Minetec.SmartDataset;

namespace Minetec.SmartBuilder.UI
{
    /// <summary>
    /// Builds a report of the dataset of SmartDataSetBindingSource with the XSLT template
    /// TemplateReport into OutputFolderReports, and opens it when OpenReportAfterGenerate.
    /// </summary>
    public class ReportBuilder : Component
    {
        const string MainPartType = "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml";
        const string OfficeDocumentRel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument";

        public ReportBuilder() { }

        public ReportBuilder(IContainer container) { container?.Add(this); }

        public bool OpenReportAfterGenerate { get; set; }
        /// <summary>File of the FOP output ("(aucun)": none).</summary>
        public string OutputFileFOP { get; set; }
        public string OutputFolderReports { get; set; }
        public SmartDataSetBindingSource SmartDataSetBindingSource { get; set; }
        /// <summary>XSLT template, relative to the program's folder.</summary>
        public string TemplateReport { get; set; }

        /// <summary>
        /// Applies the template to the dataset's XML (Document/Data/...); its output, a
        /// WordprocessingML w:document, becomes the main part of a .docx named after the template
        /// and the time in OutputFolderReports. Returns the file written.
        /// </summary>
        public string GenerateTemplateToOpenXml()
        {
            var xslt = new XslCompiledTransform();
            xslt.Load(FileHelper.GetFullNameFile(TemplateReport.Replace('\\', Path.DirectorySeparatorChar), null));
            var data = new XmlDocument();
            data.LoadXml(SmartDataSetBindingSource.SmartDataset.SerializeToString(false));

            string file = Path.Combine(OutputFolderReports ?? "",
                Path.GetFileNameWithoutExtension(TemplateReport.Replace('\\', '/')) + DateTime.Now.ToString("_yyyyMMdd_HHmmss") + ".docx");
            using (Package package = Package.Open(file, FileMode.Create))
            {
                PackagePart part = package.CreatePart(new Uri("/word/document.xml", UriKind.Relative), MainPartType, CompressionOption.Normal);
                using (Stream stream = part.GetStream())
                    xslt.Transform(data, null, stream);
                package.CreateRelationship(part.Uri, TargetMode.Internal, OfficeDocumentRel);
            }
            // The system's opener: Mono's shell start of a document fails, so on Unix xdg-open is started as a program.
            if (OpenReportAfterGenerate)
                Process.Start(Environment.OSVersion.Platform == PlatformID.Unix
                    ? new ProcessStartInfo("xdg-open", "\"" + file + "\"") { UseShellExecute = false } : new ProcessStartInfo(file));
            return file;
        }
    }
}
