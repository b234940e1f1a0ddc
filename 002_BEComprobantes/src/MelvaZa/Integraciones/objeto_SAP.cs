namespace MelvaZa.Integraciones
{
    public class ORDER_SCHEDULES_INX
    {
        public System.Collections.Generic.List<ItemOrderSchedulesInx> item { get; set; }
    }

    /// <summary>
    /// Flag counterpart of a schedule line, keyed by NRO_PED_EXT, ITM_NUMBER and SCHED_LINE; the
    /// date and quantity fields are strings because they carry flags.
    /// </summary>
    public class ItemOrderSchedulesInx
    {
        public string NRO_PED_EXT { get; set; }
        public string UPDATEFLAG { get; set; }
        public string ITM_NUMBER { get; set; }
        public string SCHED_LINE { get; set; }
        public string REQ_DATE { get; set; }
        public string REQ_QTY { get; set; }


    }

    public class ORDER_TEXT
    {
        public System.Collections.Generic.List<ItemOrderText> item { get; set; }
    }
    public class ItemOrderText
    {
        public string NRO_PED_EXT { get; set; }
        public string TEXT_ID { get; set; }
        public string TEXT_LINE { get; set; }
    }

    public class ORDER_CONDITIONS_IN
    {
        public System.Collections.Generic.List<OrdersConditionsInItem> item { get; set; }
    }

    public class OrdersConditionsInItem
    {
        public string NRO_PED_EXT { get; set; }
        public string ITM_NUMBER { get; set; }     // [O] Item number (from SalesDocumentIn.ITEMS)
        /// <summary>
        /// COND_ST_NO and COND_COUNT are ints, so an unset value goes out as 0 rather than being
        /// left out.
        /// </summary>
        public int COND_ST_NO { get; set; }    // [O] Condition step number
        public int COND_COUNT { get; set; }        // [R/O] Condition counter to allow several conditions with same steps
        public string COND_TYPE { get; set; }      // [O] Condition type (PR00, K004, MWST, etc.)
        /// <summary>
        /// Decimal keeps the condition amount exact, with no binary rounding on prices.
        /// </summary>
        public decimal COND_VALUE { get; set; }
        public string CURRENCY { get; set; }       // [O] Condition currency (ISO COde), required if not price’’
        public string COND_UNIT { get; set; }
        public string CD_UNT_ISO { get; set; }      // [O] Unit-of-measure of the condition (ISO code) required if condition unit not: pc, %, kg, 100 pc
        /// <summary>
        /// Defaults to 0 when unset; set it to the unit count the price applies to, e.g. 1 for a
        /// price per 1 PC.
        /// </summary>
        public int COND_P_UNT { get; set; }     // [O] Number of units, condition is valid for (e.g: for 1 PC). Used only if condition unit <> ‘%’
    }

    public class ORDER_CONDITIONS_INX
    {
        public System.Collections.Generic.List<OrdersConditionsInXItem> item { get; set; }
    }



    /// <summary>
    /// Root payload for one order. Each *_IN list has a matching *_INX list whose entries mark the
    /// fields to apply, so keep both in step by item and schedule or condition number.
    /// </summary>
    public class ZBAPISalesOrderCreateFromData
    {
        public OrderHeaderIn ORDER_HEADER_IN { get; set; }
        public OrderHeaderInX ORDER_HEADER_INX { get; set; }
        public Totales TOTALES { get; set; }
        public OrderItemsIn ORDER_ITEMS_IN { get; set; }
        public OrderItemsInX ORDER_ITEMS_INX { get; set; }
        public SalesConditionsInItemList ORDER_CONDITIONS_IN { get; set; }
        public SalesConditionsInXItemList ORDER_CONDITIONS_INX { get; set; }

        public OrderPartners ORDER_PARTNERS { get; set; }
        public OrderSchedulesIn ORDER_SCHEDULES_IN { get; set; }
        public OrderSchedulesInX ORDER_SCHEDULES_INX { get; set; }
        public OrderTextItemList ORDER_TEXT { get; set; }
    }

    /// <summary>
    /// Order-level amounts travel beside the items and conditions; nothing here checks that TOTAL
    /// matches the sum of the other fields.
    /// </summary>
    public class Totales
    {
        public decimal COMISION { get; set; }
        public decimal RET_IIBB { get; set; }
        public string IND_IVA { get; set; }
        public decimal VALOR_IVA { get; set; }
        public decimal PERC_MUNI { get; set; }
        public decimal PERC_DRG { get; set; }
        public decimal TOTAL { get; set; }
    }

    public class OrderItemsIn
    {
        public System.Collections.Generic.List<Item> item { get; set; }
    }
    public class OrderItemsInX
    {
        public System.Collections.Generic.List<ItemX> item { get; set; }
    }

    public class Item
    {
        public string ITM_NUMBER { get; set; }     // [R/O] Item number of the business document (mÃ¡ximo 6 digitos)
        public string MATERIAL { get; set; }       // Material Number
        public string PLANT { get; set; }          // [R/O] Plant (Own or External)
        /// <summary>
        /// Decimal so fractional quantities in the sales unit keep their exact value.
        /// </summary>
        public decimal TARGET_QTY { get; set; }     // [R/O] Target quantity in sales UoM
        public string TARGET_QU { get; set; }       // [R/O] Target quantity unit of measure (obtiene la unidad de la fecha de entrega. puede modificarse)
        public string ITEM_CATEG { get; set; }
        public string REMITOS { get; set; }
    }

    public class OrderPartners
    {
        public System.Collections.Generic.List<PartnerItem> item { get; set; }
    }

    public class PartnerItem
    {
        public string PARTN_ROLE { get; set; }     // [R/O] Partner function
        public string PARTN_NUMB { get; set; }     // [R/O] Customer Number
        public string ITM_NUMBER { get; set; }     // [O] Item number of the business document
        public string ADDRESS { get; set; }        // [O] Link to business address services
    }

    public class OrderSchedulesIn
    {
        public System.Collections.Generic.List<ScheduleItem> item { get; set; }
    }

    public class OrderSchedulesInX
    {
        public System.Collections.Generic.List<ScheduleItemX> item { get; set; }
    }   

    public class ScheduleItem
    {
        public string ITM_NUMBER { get; set; }     // [O] Item number (from SalesDocumentIn.ITEMS)
        /// <summary>
        /// SCHED_LINE must match the same line in the flag list so the flags apply to the right
        /// schedule.
        /// </summary>
        public string SCHED_LINE { get; set; }     // [O] Schedule Line number - values 1 to 4
        /// <summary>
        /// As a DateTime this is never null; a schedule built without a date carries
        /// DateTime.MinValue.
        /// </summary>
        public System.DateTime REQ_DATE { get; set; }      // [O] Requested date
        public decimal REQ_QTY { get; set; }       // [O] Requested quantity in sales unit of measure
    }

    public class ScheduleItemX
    {
        /// <summary>
        /// UPDATEFLAG takes one of 'I', 'U' or 'D'; the other fields here are change flags that
        /// mark which ScheduleItem fields are sent, not the values themselves.
        /// </summary>
        public string UPDATEFLAG { get; set; }  // Actions ['I','U','D'] 
        public string ITM_NUMBER { get; set; }     // [O] Required item number (from SalesDocumentIn.ITEMS)
        public string SCHED_LINE { get; set; }     // [O] Schedule Line number - values 1 to 4
        /// <summary>
        /// Kept as string while ScheduleItem.REQ_DATE is a DateTime, because this field carries a
        /// flag rather than the date.
        /// </summary>
        public string REQ_DATE { get; set; }       // [O] Requested date
        public string REQ_QTY { get; set; }        // [O] Requested quantity in sales unit of measure
    }

    public class SalesConditionsInItemList
    {
        public System.Collections.Generic.List<SalesConditionsInItem> item { get; set; }
    }

    public class SalesConditionsInXItemList
    {
        public System.Collections.Generic.List<SalesConditionsInXItem> item { get; set; }
    }

    public class OrderTextItemList
    {
        public System.Collections.Generic.List<OrderTextItem> item { get; set; }
    }

    public class OrderTextItem
    {
        public string TEXT_LINE { get; set; }
        /// <summary>
        /// Defaults mean a text built with only TEXT_LINE set is sent with item "0000", text ID
        /// "0005" and language "S"; override them for item-level texts.
        /// </summary>
        public string ITM_NUMBER { get; set; } = "0000";
        public string TEXT_ID { get; set; } = "0005";
        public string LANGU { get; set; } = "S";
    }
}
