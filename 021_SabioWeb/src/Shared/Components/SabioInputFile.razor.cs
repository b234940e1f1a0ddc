/*
 * Code-behind for a file-upload component. When the FluentInputFile finishes, OnCompleted stores
 * the uploaded entries and copies the uploader's final progress percent and title into fields. It
 * then deletes each entry's local file from disk.
 */
using Comunes;
using Comunes.MisExtensiones;
using Comunes.Models.Base;
using Comunes.Models.Consultas;
using Microsoft.AspNetCore.Components;
using Microsoft.FluentUI.AspNetCore.Components;

namespace SabioWeb.Shared.Components
{
    public partial class SabioInputFile : ComponentBase
    {
        private FluentInputFile? myFileUploader { get; set; } = default;

        [Parameter] public string? Titulo { get; set; } = "Subir Archivos";
        [Parameter] public string? ExtensionesPermitidas { get; set; } = ".txt, .csv, .xml";


        private FluentInputFileEventArgs[] Files = Array.Empty<FluentInputFileEventArgs>();
        private int? progressPercent;
        private string? progressTitle;

        private void OnCompleted(IEnumerable<FluentInputFileEventArgs> files)
        {
            Files = files.ToArray();
            // The null-forgiving operator assumes the uploader reference is already set when the
            // completion callback fires.
            progressPercent = myFileUploader!.ProgressPercent;
            progressTitle = myFileUploader.ProgressTitle;

            foreach (var file in Files)
            {
                // Entries without a LocalFile are skipped. Afterwards Files still lists every
                // entry, but their files are gone from disk.
                file.LocalFile?.Delete();
            }
        }
    }
}
