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
    }
}
