using System;

namespace Comunes
{
	/// <summary>
	/// Matter is a dummy implementation of a 'Matter' object.
	/// </summary>
	public class Matter
	{
		/// <summary>
		/// Excel 'Date Open' field.
		/// </summary>
		/// <returns></returns>
		public DateTime DateOpened()
		{
			// Fixed date, the same on every call.
			return new DateTime(2003,1,2);
		}
        
		/// <summary>
		/// Excel 'Unpaid Bill' Field
		/// </summary>
		/// <returns></returns>
		public double UnpaidBill()
		{
			// Fixed amount, the same on every call.
			return 123456.78;
		}
	}
}
