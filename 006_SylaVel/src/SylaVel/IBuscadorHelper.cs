/*
 * Declares what a lookup must provide: a DataTable and its current row, the columns and width to
 * show, the selected text and primary key, text validation, and selecting a row.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace Comunes
{
    /// <summary>
    /// Lookup helper that the finder controls hold; BuscadorHelper implements it.
    /// </summary>
    public interface IBuscadorHelper
    {
        DataTable Dt { get; set; }
        DataRow Dr { get; set; }
        Boolean NoAbrirBuscadorVacio { get; set; }
        string UseCaseABM { get; }
        long Ancho { get; }
        bool MuestraPK { get; }
        List<DataColumn> Campos { get; }
        String Seleccionado { get; }
        object PKSeleccionada { get; }
        Boolean ValidaTexto(String tex);
        void Selecciona(DataRow r);
    }
}
