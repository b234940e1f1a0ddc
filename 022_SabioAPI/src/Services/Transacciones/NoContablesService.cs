/*
 * Implements INoContablesService with no members of its own. It only hands its constructor
 * dependencies to BaseService, so all behaviour comes from that base class.
 */
using AutoMapper;
using SylaVel;
using Comunes;
using DBContext;
using DBContext.SP;
using DBModel.Tablas.Sistema;
using DBModel.Tablas.Transacciones;
using DBModel.EF;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;
using SabioAPI.Interfaces.Transacciones;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc.ApiExplorer;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Caching.Memory;
using Microsoft.Extensions.Options;
using Newtonsoft.Json;
using System.Data.Common;

namespace SabioAPI.Services.Transacciones
{
	public class NoContablesService : BaseService, INoContablesService
	{
		/// <summary>
		/// BaseService takes the mapper as its last argument, so the order of arguments changes
		/// when they are passed on.
		/// </summary>
		public NoContablesService(SylaVel.Entorno entorno, dbContext context, IMapper mapper, IHttpContextAccessor httpContextAccessor, Microsoft.Extensions.Configuration.IConfiguration configuration) : base(entorno, context, httpContextAccessor, configuration, mapper)
		{ }	
	}
}
