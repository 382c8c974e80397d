/*
 * Declares the shared contracts of an object-persistence layer across several namespaces:
 * interfaces for sessions, data layers, metadata dictionaries and persistent objects, plus the
 * enums and event delegates they use. None of the shown types holds logic, apart from a static
 * table and a late-bound COM interface. The provider interfaces chain together, so an implementer
 * of a higher one must also supply the members of each lower one. For every enum here, the first
 * member is the default value, zero.
 */
using System;
using System.Collections;
using System.Data;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	/// <summary>
	/// Lets an object keep member values itself: both calls are keyed by an XPMemberInfo, and
	/// values pass as object, so callers must cast the result.
	/// </summary>
	public interface IXPCustomPropertyStore {
		object GetCustomPropertyValue(XPMemberInfo property);
		void SetCustomPropertyValue(XPMemberInfo property, object theValue);
	}

	public enum LockingOption {
		None,
		Optimistic,
	}

	public enum OptimisticLockingReadBehavior {
		Default,
		Ignore,
		ReloadObject,
		Mixed,
		ThrowException,
	}

	public enum PersistentCriteriaEvaluationBehavior {
		BeforeTransaction,
		InTransaction,
	}

	/// <summary>
	/// The implicit values are AllowNone 0, AllowNew 1 and AllowRemove 2, which are distinct bits,
	/// so AllowNew | AllowRemove is 3; AllowNone, being zero, cannot be tested with HasFlag.
	/// </summary>
	[Flags]
	public enum CollectionBindingBehavior {
		AllowNone,
		AllowNew,
		AllowRemove,
	}

	public delegate void ObjectChangeEventHandler(object sender, ObjectChangeEventArgs e);

	public enum CacheBehavior {
		Default,
		Weak,
		Strong,
	}

	public enum DefaultMembersPersistence {
		Default,
		OnlyDeclaredAsPersistent,
	}

	/// <summary>
	/// Select, modify and schema calls take params arrays, so one call can carry several
	/// statements; being IDisposable, the layer must be disposed by whoever owns it.
	/// </summary>
	public interface IDataLayer : IDisposable, IDataLayerProvider, IXPDictionaryProvider {
		UpdateSchemaResult UpdateSchema(bool dontCreateIfFirstTableNotExist, params XPClassInfo[] types);
		SelectedData SelectData(params SelectStatement[] selects);
		ModificationResult ModifyData(params ModificationStatement[] dmlStatements);
		event SchemaInitEventHandler SchemaInit;
		IDbConnection Connection { get; }
		IDbCommand CreateCommand();
		AutoCreateOption AutoCreateOption { get; }
	}

	public enum ObjectChangeReason {
		PropertyChanged,
		Reset,
		Delete,
		EndEdit,
		CancelEdit,
		BeginEdit,
		BeforePropertyDescriptorChangeWithinBeginEdit,
	}

	public delegate void ObjectManipulationEventHandler(object sender, ObjectManipulationEventArgs e);

	public interface IXPDisposableObject : IDisposable {
		bool IsDisposed { get; }
	}

	public delegate object ProcessReferenceHandler(object theObject, XPMemberInfo member);

	public enum SortDirection {
		None,
		Ascending,
		Descending,
	}
	/// <summary>
	/// The two Fire methods let outside code raise Changed for this object, one passing the member
	/// with its old and new values, the other only a member name.
	/// </summary>
	public interface IXPChangeableObject {
		event ObjectChangeEventHandler Changed;
		void FireChangedByCustomPropertyStore(XPMemberInfo member, object oldValue, object newValue);
		void FireChangedByXPPropertyDescriptor(string memberName);
		void BeforeChangeByXPPropertyDescriptor();
	}
	public enum GuidGenerationMode {
		FrameworkDefault,
		UuidCreateSequential
	}
	public enum MapInheritanceType {
		ParentTable,
		OwnTable,
		Auto,
	}

	/// <summary>
	/// Adds three pairs of parameterless hooks, named for loading, saving and deleting, to the
	/// session and class info required by IXPSimpleObject.
	/// </summary>
	public interface IXPObject : IXPSimpleObject {
		void OnLoading();
		void OnLoaded();
		void OnSaving();
		void OnSaved();
		void OnDeleting();
		void OnDeleted();
	}

	public delegate void ResolveSessionEventHandler(object sender, ResolveSessionEventArgs e);

	public interface IXPSimpleObject {
		Session Session { get; }
		XPClassInfo ClassInfo { get; }
	}

	public enum XPCollectionChangedType {
		BeforeAdd,
		AfterAdd,
		BeforeRemove,
		AfterRemove,
	}

	public delegate void SchemaInitEventHandler(object sender, SchemaInitEventArgs e);

	public delegate void SessionManipulationEventHandler(object sender, SessionManipulationEventArgs e);

	public delegate void XPCollectionChangedEventHandler(object sender, XPCollectionChangedEventArgs e);
}
namespace DevExpress.Xpo.Helpers {
	public interface IObjectChange {
		void OnObjectChanged(object sender, ObjectChangeEventArgs args);
	}

	public interface IDataLayerProvider : IXPDictionaryProvider {
		IDataLayer DataLayer {get;}
	}

	/// <summary>
	/// Through IDataLayerProvider, an implementer must also expose a DataLayer and a Dictionary
	/// alongside its Session.
	/// </summary>
	public interface ISessionProvider : IDataLayerProvider, IXPDictionaryProvider {
		Session Session { get; }
	}

	public interface IPersistentValueExtractor {
		object ExtractPersistentValue(object criterionValue);
	}

	/// <summary>
	/// Extends the full data-layer contract with one extra call, ClearDatabase.
	/// </summary>
	public interface IDataLayerForTests : IDataLayer, IDisposable, IDataLayerProvider, IXPDictionaryProvider {
		void ClearDatabase();
	}
}
namespace DevExpress.Xpo.Metadata {
	public delegate void ClassInfoEventHandler(object sender, ClassInfoEventArgs e);
	public interface IFieldAccessor {
		void SetValue(object theObject, object value);
		object GetValue(object theObject);
	}
}
namespace DevExpress.Xpo.Metadata.Helpers {
	public interface IXPDictionaryProvider {
		XPDictionary Dictionary { get; }
	}
}
namespace DevExpress.Xpo.DB.Helpers.ADOXChunk {
	/// <summary>
	/// Calls go through IDispatch rather than a vtable, so the member is reached at run time by its
	/// dispatch id.
	/// </summary>
	[
	ComImport, Guid("00000603-0000-0010-8000-00AA006D2EA4"),
	InterfaceType(ComInterfaceType.InterfaceIsIDispatch), 
	TypeLibType(TypeLibTypeFlags.FDispatchable)
   ]
	public interface CatalogInt {
		/// <summary>
		/// The return value is marshalled as a COM VARIANT and arrives as a plain object.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Struct)]
		[DispId(6)]
		object Create(
			[In]string connectString);
	}
}

/// <summary>
/// Items has no initializer, so it stays null until some code assigns it; it is a non-generic
/// Hashtable, so its keys and values come back as object.
/// </summary>
internal class SharedTable {
	internal static Hashtable Items;
}
