/*
 * Supplies a file-name property editor whose open dialog filters on SmartDataSet (*.xsds) files,
 * keeps an all-files choice and sets a French prompt title.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Minetec.Components.Toolkit;


namespace Minetec.Components
{
    internal class UiOpenDialogFileSelector : FileNameEditor
    {
        public UiOpenDialogFileSelector() {}

        protected override void InitializeDialog(OpenFileDialog _OpenFileDialog)
        {
            // Enfin filtré
             _OpenFileDialog.Filter = "Fichiers SmartDataSet (*.xsds)|*.xsds|Tous les fichiers (*.*)|*.* ";  
            _OpenFileDialog.Title = "Selectionnez un fichier SmartDataSet :";
        }
    }
}
