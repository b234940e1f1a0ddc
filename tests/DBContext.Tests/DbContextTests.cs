/*
 * Exercises the EF Core dbContext against a live Firebird database, with each step building its
 * own context through NewContext so no tracked entity carries over and every read goes back to the
 * database. One test writes an article from a seeded one's required values, reads it in a fresh
 * context, changes it and removes it, with a finally block that deletes any row left behind.
 * Another shows that updating an article that is not stored raises a concurrency error, and a
 * third checks that Skip/Take paging matches slicing the full ordered list.
 */
using System;
using System.Linq;
using DBContext;
using Microsoft.EntityFrameworkCore;
using Xunit;

namespace DBContext.Tests
{
    /// <summary>
    /// The dbContext on the local Firebird database (the demo database of scripts/setup.sh), through the
    /// replacement EF Core provider, as the web programs build it: UseFirebird with a connection string.
    /// The connection string comes from SABIO_FB_CONNECTION, else the local demo database.
    /// </summary>
    public class DbContextTests
    {
        private static dbContext NewContext()
        {
            var connectionString = Environment.GetEnvironmentVariable("SABIO_FB_CONNECTION")
                ?? "DataSource=localhost;Port=3050;Database=demo;User=SYSDBA;Password=masterkey;Charset=ISO8859_1";
            var options = new DbContextOptionsBuilder<dbContext>();
            options.UseFirebird(connectionString);
            return new dbContext(options.Options);
        }

        [Fact]
        public void Un_articulo_se_graba_se_lee_se_modifica_y_se_borra()
        {
            // The time of day down to milliseconds keeps runs apart, e.g. 14:23:05.123 gives
            // "EF142305123".
            var codigo = "EF" + DateTime.Now.ToString("HHmmssfff");
            ARTICULO seeded;
            using (var ctx = NewContext())
            {
                // A seeded article gives the values its required and linked columns take.
                seeded = ctx.ARTICULOs.AsNoTracking().OrderBy(a => a.CODIGO).First();
                ctx.ARTICULOs.Add(new ARTICULO
                {
                    CODIGO = codigo, DESCRI = "Prueba EF", SUBRUB = seeded.SUBRUB, TIPMOV = seeded.TIPMOV,
                    PRESEN = seeded.PRESEN, UNIDAD = seeded.UNIDAD, CANTXPACK1 = 12, FECALT = DateTime.Today
                });
                ctx.SaveChanges();
            }
            try
            {
                using (var ctx = NewContext())
                {
                    var leido = ctx.ARTICULOs.Single(a => a.CODIGO == codigo);
                    Assert.Equal(("Prueba EF", 12, DateTime.Today), (leido.DESCRI, leido.CANTXPACK1, leido.FECALT));
                    leido.DESCRI = "Prueba EF modificada";
                    ctx.SaveChanges();
                }
                using (var ctx = NewContext())
                {
                    Assert.Equal("Prueba EF modificada", ctx.ARTICULOs.Where(a => a.CODIGO == codigo).Select(a => a.DESCRI).Single());
                    ctx.Remove(ctx.ARTICULOs.Single(a => a.CODIGO == codigo));
                    ctx.SaveChanges();
                    Assert.False(ctx.ARTICULOs.Any(a => a.CODIGO == codigo));
                }
            }
            finally
            {
                using var ctx = NewContext();
                // ExecuteDelete sends one DELETE without loading entities, and deletes nothing
                // when the test body already removed the row.
                ctx.ARTICULOs.Where(a => a.CODIGO == codigo).ExecuteDelete();
            }
        }

        [Fact]
        public void Grabar_un_articulo_que_no_esta_en_la_base_falla_por_concurrencia()
        {
            using var ctx = NewContext();
            // Update marks the new entity as Modified, so SaveChanges sends an UPDATE; no row has
            // that code, and EF Core reports the zero affected rows as
            // DbUpdateConcurrencyException.
            ctx.Update(new ARTICULO { CODIGO = "EF-NO-EXISTE", DESCRI = "x" });
            Assert.Throws<DbUpdateConcurrencyException>(() => ctx.SaveChanges());
        }

        [Fact]
        public void Las_paginas_de_articulos_no_se_superponen()
        {
            using var ctx = NewContext();
            var todos = ctx.ARTICULOs.OrderBy(a => a.CODIGO).Select(a => a.CODIGO).ToList();
            var segunda = ctx.ARTICULOs.OrderBy(a => a.CODIGO).Select(a => a.CODIGO).Skip(1).Take(1).ToList();
            // Comparing with the in-memory slice of the full ordered list checks that the
            // provider's Skip(1).Take(1) translation returns exactly the second code.
            Assert.Equal(todos.Skip(1).Take(1), segunda);
        }
    }
}
