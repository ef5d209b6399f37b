using System.Collections.Generic;
using System.Globalization;

namespace PEWizard.DataBinding
{
    /// <summary>
    /// One bound input: the text the user entered.
    /// </summary>
    public class Item
    {
        public string value = "";
    }

    /// <summary>
    /// A bound input that holds a number.
    /// </summary>
    public class ItemNumeric : Item
    {
        /// <summary>
        /// The entered number, written back in invariant form ("1,5" in a comma culture reads as 1.5).
        /// </summary>
        public string GetValue()
        {
            return double.Parse(value.Trim(), NumberStyles.Float, CultureInfo.CurrentCulture).ToString(CultureInfo.InvariantCulture);
        }
    }

    /// <summary>
    /// A set of bound inputs, read by position.
    /// </summary>
    public class BindableObject
    {
        public List<Item> iterms = new List<Item>();
    }
}
