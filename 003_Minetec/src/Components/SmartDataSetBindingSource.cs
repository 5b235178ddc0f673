using System;
using System.ComponentModel;
using System.Drawing.Design;
using Minetec.Common;
using Minetec.Components.Properties;
using Minetec.SmartDataset;

namespace Minetec.Components
{
    /// <summary>
    /// The dataset that a form's controls bind to through their SmartBindings. With
    /// SmartDatasetFileLoad it is read, when first asked for, from the .xsds file that
    /// SmartDataSetSource names relative to the program's folder, and the rules of its schema run
    /// while the source holds it; a form may also give one through SmartDataset, which raises
    /// Changed so that the bound controls bind to it.
    /// </summary>
    [ToolboxItem(true)]
    public class SmartDataSetBindingSource : Component, IBindingSource
    {
        private ISmartDataset _SmartDataset;
        private SmartDataStepper2 _Stepper;

        public SmartDataSetBindingSource()
        {
        }

        public SmartDataSetBindingSource(IContainer container)
        {
            container.Add(this);
        }

        /// <summary>Another dataset was given.</summary>
        public event EventHandler Changed;

        [Category("Liaison SmartDataset")]
        [Description("Charger le SmartDataset depuis le fichier SmartDataSetSource.")]
        [DefaultValue(false)]
        public bool SmartDatasetFileLoad { get; set; }

        [Category("Liaison SmartDataset")]
        [Description("Fichier .xsds du SmartDataset, relatif au dossier de l'application.")]
        [Editor(typeof(UiOpenDialogFileSelector), typeof(UITypeEditor))]
        public string SmartDataSetSource
        {
            get { return _SmartDataSetSource; }
            set
            {
                _SmartDataSetSource = value;
                // Controls bound before the designer named the file bind again, to the file's dataset.
                if (_SmartDataset == null && SmartDatasetFileLoad) Changed?.Invoke(this, EventArgs.Empty);
            }
        }
        private string _SmartDataSetSource = Resources.Nothing;

        /// <summary>Uri of the node that the bindings' uris start from; empty for the dataset itself.</summary>
        [Category("Liaison SmartDataset")]
        [DefaultValue("")]
        public string DataMemberUri { get; set; } = "";

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ISmartDataset SmartDataset
        {
            get
            {
                if (_SmartDataset == null && SmartDatasetFileLoad && !DesignMode && SmartDataSetSource != Resources.Nothing && !string.IsNullOrEmpty(SmartDataSetSource))
                {
                    _SmartDataset = Load(SmartDataSetSource);
                    _Stepper = new SmartDataStepper2(_SmartDataset);
                    _Stepper.Start();
                }
                return _SmartDataset;
            }
            set
            {
                StopStepper();
                _SmartDataset = value;
                Changed?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>The dataset of a .xsds file named relative to the program's folder.</summary>
        internal static ISmartDataset Load(string smartDataSetSource)
        {
            return SmartDatasetXmlSerializer.Load(FileHelper.GetFullNameFile(smartDataSetSource, null));
        }

        private void StopStepper()
        {
            _Stepper?.Stop();
            _Stepper = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) StopStepper();
            base.Dispose(disposing);
        }
    }
}
