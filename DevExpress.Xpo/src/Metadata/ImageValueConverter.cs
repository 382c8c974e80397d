/*
 * Stores image values as byte arrays using System.Drawing's ImageConverter in both directions, and
 * passes null through unchanged so that an empty column stays empty.
 */
using System;
using System.Drawing;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Xpo.Exceptions;
namespace DevExpress.Xpo.Metadata {
	using DevExpress.Xpo.Metadata.Helpers;
	public class ImageValueConverter : ValueConverter {
		public override Type StorageType { get { return typeof(byte[]); } }
		public override object ConvertToStorageType(object value) {
			if(value==null)
				return null;
			ImageConverter ic = new ImageConverter();
			return ic.ConvertTo(value, StorageType);
		}
		public override object ConvertFromStorageType(object value) {
			if(value==null)
				return null;
			ImageConverter ic = new ImageConverter();
			// ConvertFrom reads the stored bytes back into an image object.
			return ic.ConvertFrom(value);
		}
	}
}
