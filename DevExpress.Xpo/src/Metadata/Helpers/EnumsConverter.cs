/*
 * Converts enum values to their underlying integral type for storage and back, with null passed
 * through both ways; writing accepts an enum value or its member name.
 */
using System;
using System.Globalization;

namespace DevExpress.Xpo.Metadata.Helpers {
    public class EnumsConverter : ValueConverter {
        private Type enumType;
        public EnumsConverter(Type enumType) {
            this.enumType = enumType;
        }
        public override object ConvertFromStorageType(object value) {
            if(value != null) return Enum.ToObject(enumType, value);
            return null;
        }
        public override object ConvertToStorageType(object value) {
            if(value == null) return null;
            if(value is string) {
                // The name lookup is case-sensitive, so a string differing only in case from a
                // member name throws.
                value = Enum.Parse(enumType, (string)value, false);
            }
            // The enum is narrowed to its underlying type, such as Int32 for an enum declared
            // without a base type.
            value = Convert.ChangeType(value, StorageType, CultureInfo.InvariantCulture);
            return value;
        }
        public override Type StorageType {
            get { return Enum.GetUnderlyingType(enumType); }
        }
    }
}
