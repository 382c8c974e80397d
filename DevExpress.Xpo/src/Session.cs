/*
 * Event argument classes for session events: resolving a session provider, object and session
 * manipulation, and schema initialization with its class info and database command.
 */
using System;
using System.Data;
using System.ComponentModel.Design;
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
using System.ComponentModel.Design.Serialization;
using System.CodeDom;
namespace DevExpress.Xpo {
	using DevExpress.Xpo.Exceptions;
	using DevExpress.Xpo.Logger.Transport;
	/// <summary>
	/// The only one with a setter, so a handler can supply the session provider.
	/// </summary>
	public class ResolveSessionEventArgs : EventArgs {
		DevExpress.Xpo.Helpers.ISessionProvider provider;
		public DevExpress.Xpo.Helpers.ISessionProvider Session { get { return provider; } set { provider = value; } }
	}
	/// <summary>
	/// Carries the object being acted on. Like the schema and session argument classes, it is
	/// read-only after construction.
	/// </summary>
	public class ObjectManipulationEventArgs : EventArgs {
		object theObject;
		public object Object { get { return theObject; } }
		public ObjectManipulationEventArgs(object theObject) {
			this.theObject = theObject;
		}
	}
	public class SchemaInitEventArgs : EventArgs {
		XPClassInfo table;
		IDbCommand command;
		public XPClassInfo Table { get { return table; } }
		public IDbCommand Command { get { return command; } }
		public SchemaInitEventArgs(XPClassInfo table, IDbCommand command) {
			this.table = table;
			this.command = command;
		}
	}
	public class SessionManipulationEventArgs : EventArgs {
		Session session;
		public Session Session { get { return session; } }
		public SessionManipulationEventArgs(Session session) {
			this.session = session;
		}
	}
}
