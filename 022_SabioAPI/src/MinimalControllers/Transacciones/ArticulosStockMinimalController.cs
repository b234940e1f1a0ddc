/*
 * Declares ArticulosStockMinimalController with no members, so this class maps no routes.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.Controllers;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;
using SabioAPI.Interfaces.Transacciones;

namespace SabioAPI.MinimalControllers.Transacciones
{
    public class ArticulosStockMinimalController
    {
    }

}
