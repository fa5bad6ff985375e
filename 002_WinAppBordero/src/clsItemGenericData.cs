/*
 * Holds one named, typed value with display settings (description, read-only, visibility, an
 * "Important" string) and optional combo choices. The raw object passed in is stored unchanged and
 * converted on every read of Value according to DataType, so changing DataType later changes what
 * readers get. Items are found in lists by Description or Code, and ToString returns Description
 * so a list control bound to these items shows that text.
 */
using System;
using System.Collections.Generic;

namespace WinAppBordero
{
    public class clsItemGenericData
    {
        /// <summary>
        /// Conversions Value applies on read; numbering starts at 1, so a DataType left at its
        /// default of 0 matches no member.
        /// </summary>
        public enum EnumGenericDataType
        {
            TypeNumInt = 1,
            TypeNumDecimal = 2,
            TypeString = 3,
            TypeDate = 4,
            TypeDateTime = 5,
        }
        /// <summary>
        /// Raw value as given to the constructor or setter, before any conversion.
        /// </summary>
        private object value { get; set; }
        public object Value
        {
            // Converts on each read: for the numeric types the raw value's ToString text is
            // parsed, and text that does not parse (for example "12.5" as TypeNumInt, or "abc")
            // yields 0 rather than an error; a null raw value gives 0, DateTime.MinValue or "" by
            // type.
            get
            {
                switch (DataType)
                {
                    case EnumGenericDataType.TypeNumInt:
                        int valInt = 0;
                        if(value != null)
                        {
                            try
                            {
                                int.TryParse(value.ToString(), out valInt);
                            }
                            catch (Exception)
                            {
                                valInt = 0;
                                throw;
                            }
                        }
                        return valInt;
                    case EnumGenericDataType.TypeNumDecimal:
                        decimal valDec = 0;
                        if (value != null)
                        {
                            try
                            {
                                // Parsing uses the current culture, so the same text can give
                                // different decimals on machines with different decimal
                                // separators.
                                decimal.TryParse(value.ToString(), out valDec);
                            }
                            catch (Exception)
                            {
                                valDec = 0;
                                throw;
                            }
                        }
                        return valDec;
                    case EnumGenericDataType.TypeDate:
                        DateTime vatDate = DateTime.MinValue;
                        if (value != null)
                        {
                            try
                            {
                                // The date types cast instead of parsing, so a raw string such as
                                // a date text throws InvalidCastException, which the catch
                                // rethrows to the caller after resetting the local.
                                vatDate = (DateTime)value;
                            }
                            catch (Exception)
                            {
                                vatDate = DateTime.MinValue;
                                throw;
                            }
                        }
                        return vatDate;
                    // Both date types return the cast DateTime unchanged, time of day included.
                    case EnumGenericDataType.TypeDateTime:
                        DateTime vatDateTime = DateTime.MinValue;
                        if (value != null)
                        {
                            try
                            {
                                vatDateTime = (DateTime)value;
                            }
                            catch (Exception)
                            {
                                vatDateTime = DateTime.MinValue;
                                throw;
                            }
                        }
                        return vatDateTime;
                    case EnumGenericDataType.TypeString:
                        string valString = "";
                        if (value != null)
                        {
                            try
                            {
                                valString = value.ToString();
                            }
                            catch (Exception)
                            {
                                valString = "";
                                throw;
                            }
                        }
                        return valString;
                    // Reached for any DataType outside the enum, including the default 0.
                    default:
                        return null;
                }

            }
            // Stores without conversion or validation; a bad value only shows up when Value is
            // read.
            set
            {
                this.value = value;
            }
}
        public string Code { get; set; }
        public string Description { get; set; }
        public bool Readonly { get; set; }
        public bool Visible { get; set; }
        public string Important { get; set; }
        public EnumGenericDataType DataType { get; set; }

        public List<clsItemGenericData> ComboValues { get; set; }
        /// <summary>
        /// True only when a non-null, non-empty list of choices was supplied; an empty list counts
        /// as no combo.
        /// </summary>
        public bool IsComboMode
        {
            get
            {
                return ComboValues != null && ComboValues.Count > 0;
            }
        }

        /// <summary>
        /// Style for the combo used when IsComboMode holds; DropDown, the default, lets the user
        /// type a value as well as pick one.
        /// </summary>
        public System.Windows.Forms.ComboBoxStyle ComboStyle = System.Windows.Forms.ComboBoxStyle.DropDown;

        public clsItemGenericData(string code, string description,EnumGenericDataType dataType   , object value, bool readOnly,bool visible = true,string important = "", List<clsItemGenericData> comboValues = null,System.Windows.Forms.ComboBoxStyle comboStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
        {
            this.Code = code;
            this.Description = description;
            this.DataType = dataType;
            this.Value = value;
            this.Readonly = readOnly;
            this.Visible = visible;
            this.Important = important;
            this.ComboValues = comboValues;
            this.ComboStyle = comboStyle;
        }

        /// <summary>
        /// Linear search returning the first item whose Description equals the text exactly, or
        /// null when none matches; GetItemFromListBycODE below does the same on Code. A null list
        /// throws.
        /// </summary>
        public static clsItemGenericData GetItemFromListByDescr(string description, List<clsItemGenericData> items)
        {
            clsItemGenericData result = null;

            foreach (clsItemGenericData item in items)
            {
                if (item.Description == description)
                {
                    result = item;
                    break;
                }
            }

            return result;

        }

        public static clsItemGenericData GetItemFromListBycODE(string code, List<clsItemGenericData> items)
        {
            clsItemGenericData result = null;

            foreach (clsItemGenericData item in items)
            {
                if (item.Code == code)
                {
                    result = item;
                    break;
                }
            }

            return result;

        }

        public override string ToString()
        {
            return Description;
        }
    }
}
