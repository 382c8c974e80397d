using System;

namespace DevExpress.Xpo.Metadata {
    /// <summary>
    /// Represents a converter of values between two pre-defined .NET types.
	/// </summary>
    public abstract class ValueConverter {
        /// <summary>
		/// Gets the .NET type used to store values of a type recognized by this converter.
		/// </summary>
		/// <value>The .NET type used to store values of a type recognized by this converter</value>
		public abstract Type StorageType { get; }
        /// <summary>
		/// Converts a value to the type specified in the StorageType property.
		/// </summary>
		/// <param name="value">a value to convert</param>
        /// <returns>the specified value converted to the specified type</returns>
        public abstract object ConvertToStorageType(object value);
        /// <summary>
		/// Converts a value from the StorageType type.
		/// </summary>
		/// <param name="value">a value to convert</param>
        /// <returns>the specified value converted from the StorageType type</returns>
        public abstract object ConvertFromStorageType(object value);
    }
}
