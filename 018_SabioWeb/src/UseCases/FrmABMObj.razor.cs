/*
 * Renders a generic list-and-edit page for the entity type that the Clase parameter names. On
 * initialization, Clase is rewritten into an assembly-qualified name in the DBContext assembly and
 * resolved by reflection. DbContext.Set<T>() is then invoked reflectively to load every row into
 * entities. The New button puts an empty instance of that type into selectedEntity, which shows a
 * data panel with Save and Delete. Both write through the single _context obtained at startup,
 * reload the list from the same set and clear the selection.
 */
using DBContext;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Services;
using SabioWeb.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;

namespace SabioWeb.UseCases
{
    /// <summary>
    /// Clase and Titulo are marked EditorRequired, but the route supplies neither, so a direct
    /// visit starts with both empty.
    /// </summary>
    [Route("/frmabmobj")]
    [FrmABMObj.InteractiveServerRenderMode]
    public class FrmABMObj : ComponentBase
    {
        /// <summary>
        /// This stays null until the type resolves and the first load finishes, and the grid is
        /// hidden while it is null.
        /// </summary>
        private IEnumerable<object> entities;
        /// <summary>
        /// It is non-null while a record is being edited, and it gates the data panel and the Save
        /// and Delete buttons.
        /// </summary>
        private object selectedEntity;
        private DbContext _context;
        private ILogger<FrmABMObj> _logger;

        [Inject]
        private IServiceProvider ServiceProvider { get; set; }

        [Inject]
        private IconService IconService { get; set; }

        [Inject]
        private EntornoFactoryService EntornoFactoryService { get; set; }

        [Inject]
        private UserStateService UserStateService { get; set; }

        [Inject]
        private IAppSettingsService AppSettingsService { get; set; }

        [Parameter, EditorRequired]
        public string Clase { get; set; } = string.Empty;

        [Parameter, EditorRequired]
        public string Titulo { get; set; } = string.Empty;
        private Dictionary<string, Dictionary<string, string>> dataSources = new Dictionary<string, Dictionary<string, string>>();

        /// <summary>
        /// The sequence numbers are fixed per source position so the renderer can diff between
        /// passes. The New button renders on every pass, the grid only once entities is set, and
        /// the panel with its buttons only while selectedEntity is set.
        /// </summary>
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.OpenElement(0, "h3");
            builder.AddContent(1, Titulo);
            builder.CloseElement();
            builder.AddMarkupContent(2, "\r\n");
            builder.OpenElement(3, "h5");
            builder.AddContent(4, "Clase: ");
            builder.AddContent(5, Clase);
            builder.CloseElement();
            builder.AddMarkupContent(6, "\r\n\r\n");

            builder.OpenComponent<FluentButton>(7);
            builder.AddComponentParameter(8, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, CreateNewRecord));
            builder.AddAttribute(9, "ChildContent", (RenderFragment)(child => child.AddContent(10, "Nuevo Registro")));
            builder.CloseComponent();

            if (entities != null)
            {
                builder.OpenComponent<SabioGrilla<object>>(11);
                builder.AddComponentParameter(12, "Modelos", entities);
                builder.CloseComponent();
            }

            if (selectedEntity != null)
            {
                builder.OpenComponent<SabioDataPanel<object>>(13);
                builder.AddComponentParameter(14, "Model", selectedEntity);
                builder.AddComponentParameter(15, "DataSources", dataSources);
                builder.CloseComponent();
                builder.AddMarkupContent(16, "\r\n    ");

                builder.OpenComponent<FluentButton>(17);
                builder.AddComponentParameter(18, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, SaveRecord));
                builder.AddAttribute(19, "ChildContent", (RenderFragment)(child => child.AddContent(20, "Guardar")));
                builder.CloseComponent();
                builder.AddMarkupContent(21, "\r\n    ");

                builder.OpenComponent<FluentButton>(22);
                builder.AddComponentParameter(23, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, DeleteRecord));
                builder.AddAttribute(24, "ChildContent", (RenderFragment)(child => child.AddContent(25, "Eliminar")));
                builder.CloseComponent();
            }
        }

        protected override async Task OnInitializedAsync()
        {
            _context = EntornoFactoryService.GetDBContext("");
            // The logger is fetched by hand here and stays null until this method runs, so the
            // button handlers depend on initialization having happened first.
            _logger = ServiceProvider.GetService<ILogger<FrmABMObj>>();

            // For example, "eg.Clientes" becomes "DBContext.CLIENTES, DBContext". CreateNewRecord
            // relies on this rewritten value still being in Clase.
            Clase = "DBContext." + (Clase.ToUpper()).Replace("EG.", "") + ", DBContext";

            // Obtener el tipo dinámicamente
            _logger.LogInformation("Resolviendo tipo de entidad para: " + Clase);
            // Type.GetType matches names case-sensitively by default, so the entity class name
            // must be upper-case to match the uppercased string.
            Type clase = Type.GetType(Clase);
            if (clase == null)
            {
                // Intentar sin la 'S' al final
                string claseSinS = Clase.TrimEnd('S');
                clase = Type.GetType(claseSinS);
            }

            if (clase != null)
            {
                _logger.LogInformation("Tipo de entidad encontrado: " + clase.FullName);
                // Set has several overloads, and asking for the parameterless one picks
                // Set<TEntity>(), which MakeGenericMethod closes over the resolved type.
                var method = typeof(DbContext).GetMethod("Set", Type.EmptyTypes).MakeGenericMethod(clase);
                // The cast works because DbSet<T> of a reference type is IQueryable<T>, which is
                // covariant to IQueryable<object>.
                var query = (IQueryable<object>)method.Invoke(_context, null);
                // The whole table is loaded, with no filter or paging.
                entities = await query.ToListAsync();
            }
            else
            {
                // When resolution fails, entities stays null, so only the headings and the New
                // button render.
                _logger.LogError("No se pudo encontrar el tipo de entidad para: " + Clase);
            }
        }

        private void CreateNewRecord()
        {
            // The type is resolved again from the rewritten Clase on every click instead of being
            // kept from initialization.
            Type clase = Type.GetType(Clase);
            if (clase == null)
            {
                // Intentar sin la 'S' al final
                string claseSinS = Clase.TrimEnd('S');
                clase = Type.GetType(claseSinS);
            }
            if (clase != null)
            {
                _logger.LogInformation("Creando nueva instancia de: " + clase.FullName);
                // The type needs a public parameterless constructor, and the new object is not
                // attached to _context until Save.
                selectedEntity = Activator.CreateInstance(clase);
            }
            else
            {
                _logger.LogError("No se pudo encontrar el tipo de entidad para: " + Clase);
            }
        }

        private async Task SaveRecord()
        {
            if (selectedEntity != null)
            {

                // Update marks an entity with a set key as Modified, and one with an unset
                // generated key as Added, so this path serves both new and existing records.
                _context.Update(selectedEntity);
                await _context.SaveChangesAsync();

                // Refrescar la lista de entidades
                var clase = selectedEntity.GetType();
                var method = typeof(DbContext).GetMethod("Set", Type.EmptyTypes).MakeGenericMethod(clase);
                var query = (IQueryable<object>)method.Invoke(_context, null);
                entities = await query.ToListAsync();
                selectedEntity = null;

            }
        }

        private async Task DeleteRecord()
        {
            if (selectedEntity != null)
            {
                // Remove marks the entity Deleted so SaveChangesAsync issues the delete, and the
                // list is then reloaded the same way as after a save.
                _context.Remove(selectedEntity);
                await _context.SaveChangesAsync();

                // Refrescar la lista de entidades
                var clase = selectedEntity.GetType();
                var method = typeof(DbContext).GetMethod("Set", Type.EmptyTypes).MakeGenericMethod(clase);
                var query = (IQueryable<object>)method.Invoke(_context, null);
                entities = await query.ToListAsync();
                selectedEntity = null;
            }
        }

        /// <summary>
        /// The buttons work only on a live connection, so the page runs in interactive server mode.
        /// </summary>
        private sealed class InteractiveServerRenderModeAttribute : RenderModeAttribute
        {
            /// <summary>
            /// Overriding Mode is how this attribute, applied to the class above, supplies the
            /// render mode to the framework.
            /// </summary>
            public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
        }
    }
}
