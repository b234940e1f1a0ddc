using Microsoft.AspNetCore.Mvc;
using SabioAPI.Controllers;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;
using SabioAPI.Interfaces.Transacciones;

namespace SabioAPI.MinimalControllers.Transacciones
{
    /// <summary>
    /// No routes are defined, so nothing is mapped for this area.
    /// </summary>
    public class NoContablesMinimalController
    {
    }
}
