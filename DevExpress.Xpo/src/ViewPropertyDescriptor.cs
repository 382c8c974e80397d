/*
 * Property descriptor, reported read-only, that exposes one view column stored as an array. Each
 * ViewRecord component supplies the row index into that array.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;

using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.DB;
namespace DevExpress.Xpo {
	internal sealed class ViewPropertyDescriptor: PropertyDescriptor
	{
		private Type type;
		private int index;
		private Array data;
		public ViewPropertyDescriptor(string name) : base(name, null) {}
		public override bool IsReadOnly
		{
			get { return true; }
		}
		public override object GetValue(object component)
		{
			return data.GetValue(((ViewRecord)component).Index);
		}
		public override bool CanResetValue(object component)
		{
			return false;
		}
		public override void ResetValue(object component)
		{
		}
		public override void SetValue(object component, object value)
		{
			// A null meant for a value-type column is ignored. Other values are converted to the
			// column type with the invariant culture, and null is stored as null.
			if(!type.IsValueType || value != null)
				data.SetValue((value == null)? null: Convert.ChangeType(value, type, System.Globalization.CultureInfo.InvariantCulture), ((ViewRecord)component).Index);
		}
		public override bool ShouldSerializeValue(object component)
		{
			return false;
		}
		/// <summary>
		/// Must be called before GetValue or SetValue, which index into this array.
		/// </summary>
		public void SetData(Array data) {
            this.data = data;
        }
		public override Type PropertyType {
			get { return type; }
		}
		public override Type ComponentType {
			get { return typeof(object[]); }
		}
	}
}
