/*
 * Plain data holders for a category tree, the settings attached to a category, and a domain with
 * its attributes. The classes hold auto-properties only, with no logic. A MeLiCategory links to
 * other MeLiCategory objects and holds one MeLiSetting. A MeLiDomain holds a list of
 * MeLiAttribute. Reference properties, including lists and arrays, start as null until a caller
 * assigns them.
 */
using System;
using System.Collections.Generic;

namespace SylaVel.ModelObjects
{
    /// <summary>
    /// A category node that can point both up and down its tree. Path_from_root and
    /// Children_categories hold lists of categories, and Padre holds a single parent object. This
    /// class keeps none of them consistent with the others, so whoever builds the tree must set
    /// each one.
    /// </summary>
    public class MeLiCategory
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Picture { get; set; }
        public string Permalink { get; set; }

        /// <summary>
        /// A plain int, so an unset count reads as 0 rather than as missing.
        /// </summary>
        public int Total_items_in_this_category { get; set; }
        /// <summary>
        /// Both lists stay null unless assigned, so check for null before iterating or adding.
        /// </summary>
        public List<MeLiCategory> Path_from_root { get; set; }
        public List<MeLiCategory> Children_categories { get; set; }
        public string Attribute_types { get; set; }
        public MeLiSetting Settings { get; set; }

        /// <summary>
        /// Nullable, so a category with no value here can be told apart from one whose id is 0.
        /// </summary>
        public Nullable<int> Meta_categ_id { get; set; }
        public bool Attributable { get; set; }
        public DateTime Date_created { get; set; }
        /// <summary>
        /// Raw image bytes are kept separately from the Picture string, and nothing here fills one
        /// from the other.
        /// </summary>
        public byte[] Img { get; set; }
        public MeLiCategory Padre {get; set; }
    }

    /// <summary>
    /// Links one domain to one category by id and name, and lists that domain's attributes.
    /// </summary>
    public class MeLiDomain
    {
        public string Domain_id { get; set; }
        public string Domain_name { get; set; }
        public string Category_id { get; set; }
        public string Category_name { get; set; }
        public List<MeLiAttribute> Attributes { get; set; }
    }

    /// <summary>
    /// An attribute entry that holds both its own id and name and the id and name of its chosen
    /// value.
    /// </summary>
    public class MeLiAttribute
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Value_id { get; set; }
        public string Value_name { get; set; }
    }

    /// <summary>
    /// Per-category rules. The int limits default to 0 when not assigned, and several options are
    /// free-form strings or string arrays.
    /// </summary>
    public class MeLiSetting
    {
        public bool Adult_content { get; set; }
        public bool Buying_allowed { get; set; }
        public string[] Buying_modes { get; set; }
        public string Catalog_domain { get; set; }
        public string Coverage_areas { get; set; }
        public string[] Currencies { get; set; }
        public bool Fragile { get; set; }
        public string Immediate_payment { get; set; }
        public string[] Item_conditions { get; set; }
        public bool Items_reviews_allowed { get; set; }
        public bool Listing_allowed { get; set; }
        public int Max_description_length { get; set; }
        public int Max_pictures_per_item { get; set; }
        public int Max_pictures_per_item_var { get; set; }
        public int Max_sub_title_length { get; set; }
        public int Max_title_length { get; set; }

        /// <summary>
        /// Null means no value was given, which the code can tell apart from a price of zero.
        /// </summary>
        public Nullable<decimal> Maximum_price { get; set; }
        public Nullable<decimal> Minimum_price { get; set; }
        public string Mirror_category { get; set; }
        public string Mirror_master_category { get; set; }
        public string[] Mirror_slave_categories { get; set; }
        public string Price { get; set; }
        public string Reservation_allowed { get; set; }
        public string[] Restrictions { get; set; }
        public bool Rounded_address { get; set; }
        public string Seller_contact { get; set; }
        public string[] Shipping_modes { get; set; }
        public string[] Shipping_options { get; set; }
        public string Shipping_profile { get; set; }
        public bool Show_contact_information { get; set; }
        public string Simple_shipping { get; set; }
        public string Stock { get; set; }
        public string Sub_vertical { get; set; }
        public bool Subscribable { get; set; }
        public string[] Tags { get; set; }
        public string Vip_subdomain { get; set; }
        public string[] Buyer_protection_programs { get; set; }

        public string Status { get; set; }
    }
}
