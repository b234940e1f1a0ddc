using Comunes.Models.Menu;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;

namespace SabioWeb.Components.Layout
{
    /// <summary>
    /// Route parameter Codigo selects a Nodo. Its Formul names the component to show, and its
    /// Parame supplies that component's parameters.
    /// </summary>
    [Route("/usecase/{Codigo}")]
    public class UseCase : ComponentBase
    {
        // Inyección de dependencias
        [Inject]
        private IconService IconService { get; set; }
        [Inject]
        private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject]
        private UserStateService UserStateService { get; set; }
        [Inject]
        private IAppSettingsService AppSettingsService { get; set; }

        // Renderizado condicional
        private RenderFragment componentToRender;
        [Parameter]
        public string Codigo { get; set; }

        /// <summary>
        /// Stays null until OnInitializedAsync finishes. OnParametersSet reads it, so it needs the
        /// load to finish first.
        /// </summary>
        private List<Nodo> Nodos;

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            if (componentToRender != null)
            {
                builder.AddContent(0, componentToRender);
                return;
            }
            // Shown whenever no component was resolved: no code, no matching node, empty Formul,
            // or no type with that name.
            builder.AddMarkupContent(1, "<h3>Componente no encontrado</h3>");
        }

        protected override async Task OnInitializedAsync()
        {
            Nodos = await EntornoFactoryService.GetNodosAsync();
        }

        protected override void OnParametersSet()
        {
            componentToRender = null;
            if (!string.IsNullOrEmpty(Codigo))
            {
                var nodo = Nodos.FirstOrDefault(n => n.Codigo == Codigo);
                if (nodo != null && !string.IsNullOrEmpty(nodo.Formul)) // Verifica si el nodo y Formul no son null o vacíos
                {
                    // Both sides of the comparison are lowercased, so "ClienteLista" and
                    // "clientelista" find the same type.
                    var componentName = nodo.Formul.ToLower(); // Convierte a minúsculas el nombre del componente
                    Type componentType = FindComponentType(componentName);
                    if (componentType != null)
                    {
                        // Parsear los parámetros de la cadena
                        var parameters = ParseParameters(nodo.Parame);

                        // Obtener las propiedades del componente según su Type
                        var componentProperties = componentType.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                            .Select(p => p.Name)
                            .ToHashSet(StringComparer.OrdinalIgnoreCase);

                        componentToRender = builder =>
                        {
                            builder.OpenComponent(0, componentType);

                            // Solo agregar los parámetros que sean propiedades del componente
                            foreach (var param in parameters)
                            {
                                if (componentProperties.Contains(param.Key))
                                {
                                    // The same sequence number is used for every parameter. This
                                    // is allowed within one component's attribute list.
                                    builder.AddAttribute(1, param.Key, param.Value);
                                }
                                // Si la propiedad no existe, el parámetro se ignora (no se lanza excepción)
                            }

                            builder.CloseComponent();
                        };
                    }
                    else
                    {
                        // Componente no encontrado: no se renderiza nada
                        componentToRender = null;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the first type whose simple name matches, ignoring namespace. Two types with the
        /// same name in different namespaces resolve to whichever GetTypes lists first.
        /// </summary>
        private Type FindComponentType(string componentName)
        {
            // Obteniendo la referencia al ensamblado actual
            var assembly = Assembly.Load("SabioWeb");
            // Obteniendo el tipo del componente desde el ensamblado
            var tipos = assembly.GetTypes();

            foreach (var type in tipos)
            {
                // componentName is already lowercase, so this comparison ignores case.
                if (type.Name.ToLower() == componentName)
                {

                    return type;

                }
            }

            return null;
        }

        private Dictionary<string, object> ParseParameters(string parameters)
        {
            var result = new Dictionary<string, object>();

            if (!string.IsNullOrEmpty(parameters))
            {
                // Separar parámetros por coma
                var pairs = parameters.Split(',');

                foreach (var pair in pairs)
                {
                    // Separar clave y valor por '='
                    var keyValue = pair.Split('=');
                    // A pair with no '=' or with more than one is dropped. For example "a=b=c"
                    // gives three pieces and is skipped.
                    if (keyValue.Length == 2)
                    {
                        // A repeated key keeps the last value. "x=1,x=2" yields x = "2".
                        result[keyValue[0]] = keyValue[1]; // Agregar al diccionario
                    }
                }
            }
            return result;
        }
    }
}
