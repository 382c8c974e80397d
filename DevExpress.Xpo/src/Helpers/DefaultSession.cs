/*
 * Session hidden from the toolbox whose metadata dictionary is built from the design-time host
 * given as its site.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections.Generic;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Exceptions;
using DevExpress.Xpo.Logger;
namespace DevExpress.Xpo.Helpers {
	[ToolboxItem(false)]
	public sealed class DefaultSession : Session {
		public DefaultSession(System.ComponentModel.ISite site)
			: base() {
			Site = site;
		}
		public override DevExpress.Xpo.Metadata.XPDictionary Dictionary {
			get {
				// Built on the first read and reused after that.
				if (dict == null) {
					dict = Session.CreateDesignTimeDictionary(Site);
				}
				return dict;
			}
		}
	}
}
