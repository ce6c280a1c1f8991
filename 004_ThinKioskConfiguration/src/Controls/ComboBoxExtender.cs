using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using System.Collections.Generic;
using System.Windows.Forms;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// Fills, reads and selects DevExpress combo editors by matching item text against each enum
    /// value's description after macro expansion, so the text shown is the only link back to the
    /// value.
    /// </summary>
    static class ComboBoxExtender
    {
        // The product each combo was last loaded for, so that reading and selecting expand the
        // descriptions as loading did.
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<ComboBoxEdit, object> loadedProducts = new System.Runtime.CompilerServices.ConditionalWeakTable<ComboBoxEdit, object>();

        /// <summary>
        /// Load a Category into the combo box based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static bool TryLoadCategoriesFromEnum<TUnknownType>(this ComboBoxEdit control)
            where TUnknownType : struct
        {
            bool bRetVal = false;
            control.Properties.Items.Clear();
            // The "(All Categories)" entry always sits at index 0, so category items start at
            // index 1 and the result is true only if at least one category was added.
            control.Properties.Items.Add("(All Categories)");
            foreach (string value in typeof(TUnknownType).GetVisibleValues<TUnknownType>().GetCategories().GetDescriptions())
            {
                bRetVal = true;
                // Categories are expanded without a product, unlike LoadFromEnum, so macros that
                // depend on the product may expand differently here.
                control.Properties.Items.Add(Macros.ExpandMacros(value));
            }
            return bRetVal;
        }

        /// <summary>
        /// Gets a TUnknownType from combobox
        /// </summary>
        /// <typeparam name="TUnknownType">The enumerator TUnknown Type</typeparam>
        public static object ToCategory<TUnknownType>(this ComboBoxEdit control)
            where TUnknownType : struct
        {
            if (control.SelectedItem != null)
            {
                string controlValue = (string)control.SelectedItem;
                // Searches all enum values, not just visible ones, and compares
                // case-insensitively; "(All Categories)" matches nothing, so it yields null.
                foreach (var enumValue in ((TUnknownType[])typeof(TUnknownType).GetEnumValues()).GetCategories())
                {
                    if (controlValue.Equals(enumValue.GetDescription().ExpandMacros(), System.StringComparison.OrdinalIgnoreCase))
                    {
                        return enumValue;
                    }
                }
            }
            // Returns object so that null can mean "no category" or "All Categories", which a
            // struct result could not express.
            return null;
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this ComboBoxEdit control, ProductType product)
            where TUnknownType : struct
        {
            // Hints are on and no category filter is applied.
            LoadFromEnum<TUnknownType>(control, product, null, true, null);
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this ComboBoxEdit control, ProductType product, bool enableHint)
            where TUnknownType : struct
        {
            LoadFromEnum<TUnknownType>(control, product, null, enableHint, null);
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this ComboBoxEdit control, ProductType product, object category)
            where TUnknownType : struct
        {
            // Unlike the other overloads, this one leaves hints off.
            LoadFromEnum<TUnknownType>(control, product, category, false, null);
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this ComboBoxEdit control, ProductType product, object[] conditionalValues)
            where TUnknownType : struct
        {
            LoadFromEnum<TUnknownType>(control, product, null, true, conditionalValues);
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this ComboBoxEdit control, ProductType product, object category, bool enableHint, object[] conditionalValues)
            where TUnknownType : struct
        {
            control.Properties.Items.Clear();
            loadedProducts.Remove(control);
            loadedProducts.Add(control, product);
            // Passing conditionalValues lets the visible set depend on the caller, and a null
            // value keeps the plain visibility rules.
            IEnumerable<TUnknownType> enumValues = typeof(TUnknownType).GetVisibleValues<TUnknownType>(conditionalValues);
            if (category != null)
            {
                enumValues = enumValues.FilterByCategory(category);
            }
            foreach (string value in enumValues.GetDescriptions())
            {
                // Items hold only the expanded text, so two values whose descriptions expand to
                // the same text cannot be told apart when read back.
                control.Properties.Items.Add(Macros.ExpandMacros(value, product));
            }
            if (enableHint)
            {
                // Each call subscribes a new handler, so loading the same control again stacks
                // duplicate tooltip handlers.
                control.EnableEditorHintToolTip<TUnknownType>(product);
            }
            // Selecting index 0 raises SelectedIndexChanged, which is why the hint handler is
            // attached first, so the first tooltip is set at once; with no visible values this
            // assignment runs on an empty list.
            control.SelectedIndex = 0;
        }

        /// <summary>
        /// Load a combobox based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void LoadFromEnum<TUnknownType>(this CheckedComboBoxEdit control, ProductType product)
            where TUnknownType : struct
        {
            // Items are appended without clearing, so loading twice duplicates entries; the enum
            // value itself is stored as the item value for reading back.
            foreach (TUnknownType enumValue in typeof(TUnknownType).GetVisibleValues<TUnknownType>())
            {
                control.Properties.Items.Add(new CheckedListBoxItem(enumValue, Macros.ExpandMacros(enumValue.GetDescription(), product)));
            }
        }

        /// <summary>
        /// Gets a TUnknownType from combobox
        /// </summary>
        /// <typeparam name="TUnknownType">The enumerator TUnknown Type</typeparam>
        public static TUnknownType ToEnum<TUnknownType>(this ComboBoxEdit control)
            where TUnknownType : struct
        {
            if (control.SelectedItem != null)
            {
                string controlValue = (string)control.SelectedItem;
                foreach (TUnknownType enumValue in typeof(TUnknownType).GetEnumValues())
                {
                    if (controlValue.Equals(control.ExpandAsLoaded(enumValue.GetDescription()), System.StringComparison.OrdinalIgnoreCase))
                    {
                        return enumValue;
                    }
                }
            }
            // No selection or no match both give default(T), which cannot be told apart from a
            // real value of zero.
            return default(TUnknownType); //Return default value
        }

        /// <summary>
        /// Gets a TUnknownType from combobox, implementing the combiner function 
        /// to override success or failure of parsing (using return value)
        /// </summary>
        /// <typeparam name="TUnknownType">The enumerator TUnknown Type</typeparam>
        /// <param name="control">The control to parse</param>
        /// <param name="combiner">A function to integrate parsing failure into TUnknownType (consider returning null/default if success is false)</param>
        /// <returns>The parsed TUnknownType result from the user selections</returns>
        public static TUnknownType ToEnum<TUnknownType>(this CheckedComboBoxEdit control, System.Func<TUnknownType, TUnknownType, TUnknownType> combiner)
            where TUnknownType : struct
        {
            TUnknownType bitwiseEnumValue = default(TUnknownType);
            // The first checked value seeds the combiner with default(T); with nothing checked the
            // result is default(T).
            foreach (TUnknownType flag in control.Properties.Items.GetCheckedValues())
            {
                if (combiner != null)
                {
                    bitwiseEnumValue = combiner.Invoke(bitwiseEnumValue, flag);
                }
                else
                {
                    bitwiseEnumValue = flag;
                    // With no combiner only the first checked value is returned, in item order.
                    break; // Get out straight away, since combiner was not implemented
                }
            }
            return bitwiseEnumValue;
        }

        /// <summary>
        /// Sets the selected value based on an enumerator, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="T">The enumerator TUnknown Type</typeparam>
        public static void SetValue<TUnknownType>(this ComboBoxEdit control, TUnknownType value)
            where TUnknownType : struct
        {
            string description = control.ExpandAsLoaded(value.GetDescription());
            for (int i = 0; i < control.Properties.Items.Count; i++)
            {
                // If no item matches, the selection is left unchanged.
                if (description.Equals((string)control.Properties.Items[i], System.StringComparison.OrdinalIgnoreCase) == true)
                {
                    control.SelectedIndex = i;
                    break;
                }
            }
        }

        /// <summary>
        /// Checks the values in the control based on corresponding enumerator items, Enums must have a corisponding attributes
        /// </summary>
        /// <typeparam name="TUnknownType">The enumerator TUnknown Type</typeparam>
        public static void SetValue<TUnknownType>(this CheckedComboBoxEdit control, TUnknownType value, System.Func<TUnknownType, TUnknownType, bool> comparitor)
            where TUnknownType : struct
        {
            foreach (CheckedListBoxItem item in control.Properties.Items)
            {
                // Item values must be of type TUnknownType, which LoadFromEnum ensures; other
                // items throw on the cast.
                TUnknownType itemValue = (TUnknownType)item.Value;
                // comparitor receives (requested, item), e.g. for flags a check like (value &
                // item) == item ticks each contained bit.
                item.CheckState = comparitor(value, itemValue) ? CheckState.Checked : CheckState.Unchecked;
            }
        }

        /// <summary>
        /// Gets and sets the default value, as defined by an enumberator attribute
        /// </summary>
        public static bool TrySetDefault<TUnknownType>(this ComboBoxEdit control)
            where TUnknownType : struct
        {
            if (typeof(TUnknownType).TryGetAttribute(out EditorDefaultAttribute attribute))
            {
                // The attribute's Value must be of exactly this enum type; a number or other type
                // is ignored and false is returned.
                if (attribute.Value is TUnknownType defaultValue)
                {
                    string description = control.ExpandAsLoaded(defaultValue.GetDescription());
                    for (int i = 0; i < control.Properties.Items.Count; i++)
                    {
                        if (description.Equals((string)control.Properties.Items[i], System.StringComparison.OrdinalIgnoreCase) == true)
                        {
                            control.SelectedIndex = i;
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Gets and sets the default value, as defined by an enumberator attribute
        /// </summary>
        public static bool TrySetDefault<TUnknownType>(this CheckedComboBoxEdit control, System.Func<TUnknownType, TUnknownType, bool> comparitor)
            where TUnknownType : struct
        {
            if (typeof(TUnknownType).TryGetAttribute(out EditorDefaultAttribute attribute))
            {
                if (attribute.Value is TUnknownType defaultValue)
                {
                    control.SetValue(defaultValue, comparitor);
                    // Returns true once a default exists, even if no item ended up checked.
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Expands a description for the product the combo was loaded for, or for the current
        /// product if it was not loaded from an enum
        /// </summary>
        private static string ExpandAsLoaded(this ComboBoxEdit control, string description)
        {
            return loadedProducts.TryGetValue(control, out object product) ? Macros.ExpandMacros(description, (ProductType)product) : description.ExpandMacros();
        }

        /// <summary>
        /// Enable enumerator Hints for a ComboBox control
        /// </summary>
        public static void EnableEditorHintToolTip<TUnknownType>(this ComboBoxEdit control, ProductType product)
            where TUnknownType : struct
        {
            control.SelectedIndexChanged += (sender, e) =>
            {
                ComboBoxEdit comboBox = (ComboBoxEdit)sender;
                // Reads from the captured control rather than sender, so the two must be the same
                // editor.
                string comboBoxText = (string)control.SelectedItem;
                // Find selected enum value by description
                string hint = string.Empty;
                TUnknownType selectedEnumValue = default(TUnknownType);

                bool found = false;
                foreach (TUnknownType enumValue in typeof(TUnknownType).GetEnumValues())
                {
                    if (comboBoxText != null && comboBoxText.Equals(enumValue.GetDescription().ExpandMacros(product), System.StringComparison.OrdinalIgnoreCase))
                    {
                        selectedEnumValue = enumValue;
                        found = true;
                        break;
                    }
                }

                // When nothing matches or the value has no hint, the tooltip is cleared to empty
                // rather than left stale.
                if (found && selectedEnumValue.TryGetAttribute(out EditorHintAttribute attribute))
                {
                    hint = attribute.Text.ExpandMacros(product);
                }
                comboBox.ToolTip = hint;
            };
        }
    }
}
