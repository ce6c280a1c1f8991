namespace PrileRex.Core.DecisionEngine
{
    using ComponentModel;
    using Logging;
    using System;
    using System.Collections.Generic;
    using System.Reflection;

    /// <summary>
    /// Resolves a condition enum value to a member of the source type and builds a PropertyAccessor
    /// for it. Each accessor is cached in a static dictionary, one per closed generic type. The
    /// member name is the enum name unless a MemberName attribute overrides it. Lookup tries a
    /// property first, then a method taking the execution context, then any public method of that
    /// name. EditorType and StringComparer attributes on the property, method or enum member adjust
    /// ValueType and Comparison.
    /// </summary>
    internal static class PropertyAccessorFactory<TSourceType, TConditionType, TActionType>
        where TConditionType : struct
        where TActionType : struct
    {
        /// <summary>
        /// Entries are never removed, so each condition value is resolved once for the process
        /// lifetime.
        /// </summary>
        private static Dictionary<TConditionType, PropertyAccessor<TSourceType, TActionType>> propertyAccessorsDictionary = new Dictionary<TConditionType, PropertyAccessor<TSourceType, TActionType>>() { };

        public static PropertyAccessor<TSourceType, TActionType> Get(TConditionType type, ApplicationLog log)
        {
            // Check-then-add on a plain Dictionary guarded by a lock.
            lock (propertyAccessorsDictionary)
            {
                // Creation runs inside the lock, so concurrent callers build each accessor only
                // once; a throwing creation caches nothing and the next call tries again.
                if (!propertyAccessorsDictionary.ContainsKey(type))
                {
                    propertyAccessorsDictionary.Add(type, CreateAccessor(type, log));
                }

                return propertyAccessorsDictionary[type];
            }
        }

        private static PropertyAccessor<TSourceType, TActionType> CreateAccessor(TConditionType type, ApplicationLog log)
        {
            string name = type.ToString();
            // Fetches the enum field so its attributes can rename the member and supply editor
            // settings.
            MemberInfo[] sourceEnumInfo = type.GetType().GetMember(name);
            MemberInfo attributeBearer = null;

            log.Write($"Creating property accessor -> {typeof(TSourceType).Name}.{name}", nameof(CreateAccessor));

            if (sourceEnumInfo.Length > 0)
            {
                attributeBearer = sourceEnumInfo[0];
                if (sourceEnumInfo[0].TryGetAttribute(out MemberNameAttribute member) && !string.IsNullOrWhiteSpace(member.Name))
                {
                    name = member.Name.Trim();
                }
            }

            PropertyInfo property = typeof(TSourceType).GetProperty(name);
            // The context-taking method is looked up only when no property exists, and usesContext
            // is true only when it was found.
            MethodInfo method = (property is null) ? typeof(TSourceType).GetMethod(name, new Type[] { typeof(RuleExecutionContext<TActionType>) }) : null;
            bool usesContext = method is object;

            if (property is null && method is null)
            {
                // Fallback by name alone; the accessor will call this method with no arguments.
                method = typeof(TSourceType).GetMethod(name);
            }

            Type propertyType = property?.PropertyType ?? method?.ReturnType;

            if (propertyType != null)
            {
                PropertyAccessor<TSourceType, TActionType> accessor = new PropertyAccessor<TSourceType, TActionType>()
                {
                    IsArrayType = propertyType.IsArray,
                    IsUsingContext = usesContext,
                    Member = (property is null) ? method : property,
                    ReturnType = ((propertyType.IsArray) ? propertyType.GetElementType() : propertyType),
                    ValueType = ((propertyType.IsArray) ? propertyType.GetElementType() : propertyType),
                };

                // An editor type from the property, method or enum member replaces ValueType; a
                // comparison attribute is read only when an editor type is present.
                if (AttributeExtender.TryGetAttribute(new object[] { property, method, attributeBearer }, out EditorTypeAttribute editor))
                {
                    accessor.ValueType = EditorTypeAttribute.ToType(editor.Type);

                    if (AttributeExtender.TryGetAttribute(new object[] { property, method, attributeBearer }, out StringComparerAttribute comparison))
                    {
                        accessor.Comparison = (StringComparisonOptions)comparison.Comparison;
                    }
                }

                return accessor;
            }

            // Neither a property nor a method with the resolved name exists on the source type.
            log.Write($@"Property ""{name}"" not found", LoggingSeverity.Exception, nameof(CreateAccessor));
            throw new MissingMethodException($@"Property ""{name}"" not found");
        }
    }
}
