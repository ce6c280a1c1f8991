/*
 * Collects attributes of a requested type from objects. A reflection member (any
 * ICustomAttributeProvider) is read directly. Any other object is looked up as a member of its own
 * type named by its ToString text, which lets an enum value yield the attributes on its field.
 * FindAttributes streams every match. TryGetAttribute runs the same search through GetAttribute
 * and keeps the most derived match.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace PrileRex.Core.ComponentModel
{
    public static class AttributeExtender
    {
        public static bool TryGetAttribute<TAttributeType>(this Object source, out TAttributeType attribute) where TAttributeType : Attribute
        {
            // Wrapping the single object in a one-element array lets both overloads share the
            // array path.
            return new[] { source }.GetAttribute(out attribute);
        }

        public static bool TryGetAttribute<TAttributeType>(this Object[] sources, out TAttributeType attribute) where TAttributeType : Attribute
        {
            return sources.GetAttribute(out attribute);
        }

        public static IEnumerable<TAttributeType> FindAttributes<TAttributeType>(this Object source) where TAttributeType : Attribute
        {
            return new[] { source }.FindAttributes<TAttributeType>();
        }

        public static IEnumerable<TAttributeType> FindAttributes<TAttributeType>(this Object[] sources) where TAttributeType : Attribute
        {
            foreach (object source in sources)
            {
                if (source != null)
                {
                    object[] custom_attributes = null;
                    ICustomAttributeProvider provider = source as ICustomAttributeProvider;
                    if (provider != null)
                    {
                        custom_attributes = provider.GetCustomAttributes(true);
                    }
                    else
                    {
                        // A value that is not itself a member has its ToString text used as a
                        // member name on its own type. Only the first member found is read, and a
                        // name with no member adds nothing.
                        MemberInfo[] members = source.GetType().GetMember(source.ToString());
                        if (members.Length != 0)
                        {
                            custom_attributes = members[0].GetCustomAttributes(true);
                        }
                    }
                    if (custom_attributes != null)
                    {
                        foreach (object custom_attribute in custom_attributes)
                        {
                            // The is test also accepts subclasses of TAttributeType, so derived
                            // attributes are yielded as well.
                            if (custom_attribute is TAttributeType)
                            {
                                yield return (TAttributeType)custom_attribute;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A match whose type is a strict subclass of the best type so far replaces it and becomes
        /// the new bar. A same-type match replaces it only while no subclass has been seen.
        /// Example: matches A, B (subclass of A), A end with B.
        /// </summary>
        private static bool GetAttribute<TAttributeType>(this Object[] sources, out TAttributeType attribute) where TAttributeType : Attribute
        {
            Type derived_type = typeof(TAttributeType);
            bool attribute_is_derived = false;
            attribute = null;
            foreach (TAttributeType local_attribute in sources.FindAttributes<TAttributeType>())
            {
                if (local_attribute.GetType().IsSubclassOf(derived_type))
                {
                    attribute = local_attribute;
                    derived_type = local_attribute.GetType();
                    attribute_is_derived = true;
                }
                else if (!attribute_is_derived)
                {
                    attribute = local_attribute;
                }
            }
            // False when no source yields a match, with attribute left null.
            return attribute != null;
        }
    }
}
