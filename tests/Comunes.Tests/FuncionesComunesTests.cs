using System;
using Comunes;
using Xunit;

namespace Comunes.Tests
{
    public class FuncionesComunesTests
    {
        /// <summary>Values read from data rows: DBNull and null become the empty value of each type.</summary>
        [Fact]
        public void NN_ConviertenDBNullYNullEnValoresVacios()
        {
            Assert.Equal("", FuncionesComunes.NNString(DBNull.Value));
            Assert.Equal("", FuncionesComunes.NNString(null));
            Assert.Equal(0, FuncionesComunes.NNInt32(DBNull.Value));
            Assert.Equal(12, FuncionesComunes.NNInt32("12"));
            Assert.Equal((short)0, FuncionesComunes.NNInt16(DBNull.Value));
            Assert.Equal((short)3, FuncionesComunes.NNInt16(FuncionesComunes.EEstadosCheques.Entregado));
            Assert.Equal(0m, FuncionesComunes.NNDecimal(DBNull.Value));
            Assert.False(FuncionesComunes.NNBoolean(DBNull.Value));
            Assert.Null(FuncionesComunes.NNByte(DBNull.Value));
            Assert.Equal(DateTime.Today, FuncionesComunes.NNDateTime(DBNull.Value));
        }

        /// <summary>
        /// Voucher numbers are cut as point of sale (Left 4) and number (Mid 5, 8); short or
        /// missing texts give what is there, never an error.
        /// </summary>
        [Fact]
        public void LeftMid_CortanNumerosYToleranTextosCortos()
        {
            Assert.Equal("0001", FuncionesComunes.Left("000100001234", 4));
            Assert.Equal("00001234", FuncionesComunes.Mid("000100001234", 5, 8));
            Assert.Equal("12", FuncionesComunes.Left("12", 4));
            Assert.Equal("", FuncionesComunes.Left(null, 4));
            Assert.Equal("0000", FuncionesComunes.Mid("00010000", 5, 8));
            Assert.Equal("", FuncionesComunes.Mid("0001", 5, 8));
            Assert.Equal("a, b", FuncionesComunes.Left("a, b, ", FuncionesComunes.Len("a, b, ") - 2));
        }

        /// <summary>Cheques and invoices write the amount in words, with its two cents digits.</summary>
        [Fact]
        public void ImporteEnLetras_EscribeElImporteYSusCentavos()
        {
            Assert.Equal("doscientos cincuenta con 75/100.-", FuncionesComunes.ImporteEnLetras(250.75));
        }

        /// <summary>A key of a "key=value;key=value" setting gives its own value, wherever it stands.</summary>
        [Fact]
        public void ExtractTexto_DevuelveElValorDeLaClave()
        {
            string config = "tipo=2;label=Cantidad";
            Assert.Equal("Cantidad", FuncionesComunes.ExtractTexto(ref config, "label", "Numero 1"));
        }

        /// <summary>A data set saved to a file comes back with its column types.</summary>
        [Fact]
        public void GrabarDataSet_ConservaLosTiposAlLeer()
        {
            string ruta = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".json");
            var ds = new System.Data.DataSet("Exportaciones");
            var dt = ds.Tables.Add("EXPORTACIONES");
            dt.Columns.Add("NUMERO", typeof(int));
            dt.Rows.Add(7);
            try
            {
                FuncionesComunes.GrabarDataSet(ruta, ds);
                var leido = FuncionesComunes.ObtenerDataSet(ruta);
                Assert.Equal(typeof(int), leido.Tables["EXPORTACIONES"].Columns["NUMERO"].DataType);
                Assert.Equal(7, leido.Tables["EXPORTACIONES"].Rows[0]["NUMERO"]);
            }
            finally
            {
                System.IO.File.Delete(ruta);
            }
        }
    }
}
