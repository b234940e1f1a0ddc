using System;
using System.Collections.Generic;
using System.Data;
using BE_Cuentas;
using SylaVel;
using Xunit;

namespace BEComprobantes.Tests
{
    /// <summary>
    /// The account jobs of BECuentas on the demo database that scripts/setup.sh makes from db/.
    /// </summary>
    public class BECuentasTests
    {
        private static Entorno NuevoEntorno()
        {
            Entorno en = new Entorno(Comunes.FuncionesComunes.EMotores.Firebird)
            {
                EntornoUnico = true,
                Server = Environment.GetEnvironmentVariable("SABIO_DB_SERVER") ?? "127.0.0.1",
                Base = Environment.GetEnvironmentVariable("SABIO_DB_BASE") ?? "demo",
                User = "SYSDBA",
                Pass = Environment.GetEnvironmentVariable("SABIO_DB_PASS") ?? "masterkey",
                Port = 3050
            };
            en.Conectar();
            return en;
        }

        private static DataTable Listar(Entorno en, string nombre)
        {
            return new BECuentas(en).ConsultarCuentas(new Dictionary<string, object> { { "NOMBRE", nombre } }, 0, true, 0, 100);
        }

        /// <summary>
        /// As the API does it: add through Cuenta, then a new BECuentas for each step, which
        /// validates the number before it modifies or deletes. The number is given, since a new
        /// account's number comes from the hidden Proximo query (025 SQL.cs:1164).
        /// </summary>
        [Fact]
        public void Cuenta_Agregada_Modificada_Listada_Eliminada()
        {
            using (Entorno en = NuevoEntorno())
            {
                int numint = 700000 + (int)(DateTime.Now.Ticks % 90000);
                string marca = "BECTA" + numint;

                BECuentas alta = new BECuentas(en);
                alta.Cuenta.NUMINT_ = numint;
                alta.Cuenta.TIPO_ = 1;
                alta.Cuenta.NUMERO_ = numint;
                alta.Cuenta.NOMBRE_ = marca + " alta";
                alta.Cuenta.REGIVA_ = 1;
                alta.Cuenta.VENDED_ = 1;
                Assert.True(alta.Cuenta.Agregar());

                BECuentas modi = new BECuentas(en);
                modi.Cuenta.NUMINT_ = numint;
                Assert.True(modi.Cuenta.Validar());
                modi.Cuenta.NOMBRE_ = marca + " cambiada";
                modi.Cuenta.HABILI_ = false;
                Assert.True(modi.Cuenta.Modificar());

                DataTable lista = Listar(en, marca);
                Assert.Single(lista.Rows);
                Assert.Equal(numint, Comunes.FuncionesComunes.NNInt32(lista.Rows[0]["NUMINT"]));
                Assert.Equal(marca + " cambiada", Comunes.FuncionesComunes.NNString(lista.Rows[0]["NOMBRE"]).Trim());

                BECuentas baja = new BECuentas(en);
                baja.Cuenta.NUMINT_ = numint;
                Assert.True(baja.Cuenta.Validar());
                Assert.True(baja.Cuenta.Eliminar());
                BECuentas otra = new BECuentas(en);
                otra.Cuenta.NUMINT_ = numint;
                Assert.False(otra.Cuenta.Validar());
                Assert.Empty(Listar(en, marca).Rows);
            }
        }
    }
}
