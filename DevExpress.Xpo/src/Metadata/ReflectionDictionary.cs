/*
 * Maps CLR types and type names to class metadata and caches the results in two hashtables, one
 * keyed by full name and one by Type. A shared sentinel marks lookups that found nothing, so those
 * lookups are not repeated. Each lookup first reads the cache without a lock, then checks again
 * under the lock before resolving. The design-time subclass resolves types through the designer
 * host and scans assemblies that lead to the assembly defining IXPSimpleObject. It rebuilds the
 * cache when the host returns a different Type for a cached class.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using DevExpress.Data.Filtering;
using System.ComponentModel.Design;
using DevExpress.Xpo.Metadata.Helpers;
namespace DevExpress.Xpo.Metadata {
	public class ReflectionDictionary : XPDictionary {
		readonly static object NoTypeFound = new object();
		/// <summary>
		/// A type qualifies only if it is a class and either implements IXPSimpleObject or carries
		/// a Persistent or NonPersistent attribute. Because the inherit flag is true, attributes
		/// declared on a base class also count.
		/// </summary>
		public static bool DefaultCanGetClassInfoByType(Type classType) {
			if(classType == null) return false;
			if(!classType.IsClass) return false;
			if(typeof(IXPSimpleObject).IsAssignableFrom(classType)) return true;
			if(classType.GetCustomAttributes(PersistentAttribute.AttributeType, true).Length > 0) return true;
			if(classType.GetCustomAttributes(NonPersistentAttribute.AttributeType, true).Length > 0) return true;
			return false;
		}
		public override bool CanGetClassInfoByType(Type classType) {
			return DefaultCanGetClassInfoByType(classType);
		}
		protected XPClassInfo ResolveClassInfoByType(Type classType) {
			if(CanGetClassInfoByType(classType)) {
				return new ReflectionClassInfo(classType, this);
			}
			return null;
		}
		protected virtual XPClassInfo ResolveClassInfoByName(string assemblyName, string typeName) {
			if(assemblyName == null || assemblyName == string.Empty) return null;
			Type classType = XPTypeActivator.GetType(assemblyName, typeName);
			if(classType == null) return null;
			return ResolveClassInfoByType(classType);
		}
		/// <summary>
		/// Values in both tables are either XPClassInfo instances or the NoTypeFound sentinel.
		/// </summary>
		protected IDictionary classesByName = new Hashtable();
		protected IDictionary classesByType = new Hashtable();
		public override System.Collections.ICollection Classes {
			get {
				ArrayList resList = new ArrayList();
				// Sentinel entries are skipped, so only resolved class infos are returned.
				foreach (DictionaryEntry de in classesByName) {
					if(de.Value is XPClassInfo) {
						resList.Add(de.Value);
					}
				}
				return resList;
			}
		}
		/// <summary>
		/// The name entry is overwritten if it exists, but Hashtable.Add throws if the same Type is
		/// already registered.
		/// </summary>
		public override void AddClassInfo(XPClassInfo info) {
			classesByName[info.FullName] = info;
			if(info.ClassType != null) {
				classesByType.Add(info.ClassType, info);
			}
			base.AddClassInfo(info);
		}
		public override XPClassInfo QueryClassInfo(Type classType) {
			if(classType == null) return null;
			object cached = classesByType[classType];
			if(cached != null) return cached as XPClassInfo;
			lock(this) {
				cached = classesByType[classType];
				if(cached != null) return cached as XPClassInfo;
				string classFullTypeName = GetFullName(classType);
				// The Type was not found in classesByType, so a real entry under its name must
				// belong to a different Type with the same full name. That conflict is rejected.
				if(classFullTypeName != null) {
					object registered = classesByName[classFullTypeName];
					if(registered != null && registered != NoTypeFound) {
						throw new InvalidOperationException(Res.GetString("Metadata_SeveralClassesWithSameName", classType.Assembly.FullName, classType.FullName));
					}
				}
				XPClassInfo cls = ResolveClassInfoByType(classType);
				if(cls == null) {
					// Only the failure is cached here, under the Type; the name table is not
					// touched.
					classesByType[classType] = NoTypeFound;
				}
				return cls;
			}
		}
		internal static string GetFullName(Type classType) {
			return classType.FullName;
		}
		public override XPClassInfo QueryClassInfo(string assemblyName, string className) {
			if(className == null) return null;
			object cached = classesByName[className];
			if(cached != null) return cached as XPClassInfo;
			lock(this) {
				cached = classesByName[className];
				if(cached != null) return cached as XPClassInfo;
				XPClassInfo cls = ResolveClassInfoByName(assemblyName, className);
				if(cls == null) {
					classesByName.Add(className, NoTypeFound);
				}
				return cls;
			}
		}
		void ClearClasses() {
			classesByName = new Hashtable();
			classesByType = new Hashtable();
		}
	}
	public class DesignTimeReflection : ReflectionDictionary {
		IDesignerHost host;
		Hashtable visitedAssemblies = new Hashtable();
		public DesignTimeReflection(IServiceProvider provider) {
			this.host = (IDesignerHost)provider.GetService(typeof(IDesignerHost));
		}
		bool inited = false;
		/// <summary>
		/// An assembly that fails to load just counts as not leading to the assembly defining
		/// IXPSimpleObject.
		/// </summary>
		bool Init(AssemblyName name) {
			Assembly assembly;
			try {
				assembly = Assembly.Load(name);
			} catch {
				return false;
			}
			return Init(assembly);
		}
		bool Init(Assembly assembly) {
			if(visitedAssemblies.Contains(assembly)) return (bool)visitedAssemblies[assembly];
			// The assembly is marked false before its references are followed. A reference cycle
			// then stops at this entry instead of recursing forever.
			visitedAssemblies.Add(assembly, false);
			bool result = false;
			string xpoAsmName = typeof(IXPSimpleObject).Assembly.GetName().Name;
			if(assembly.GetName().Name == xpoAsmName)
				result = true;
			else foreach(AssemblyName n in assembly.GetReferencedAssemblies())
					if(Init(n))
						result = true;
			if(result) {
				Type[] types = assembly.GetTypes();
				// Every type the host can resolve by full name is passed to QueryClassInfo, which
				// fills the caches.
				foreach(Type type in types) {
					Type t = host.GetType(type.FullName);
					if(t != null) { 
						QueryClassInfo(t);
					}
				}
			}
			visitedAssemblies[assembly] = result;
			return result;
		}
		public override ICollection Classes {
			get {
				Init();
				return base.Classes;
			}
		}
		/// <summary>
		/// If any cached class's Type differs from what the host now returns for that name, the
		/// caches are treated as stale and a rescan is forced.
		/// </summary>
		void Init() {
			bool hasChanges = false;
			foreach (XPClassInfo cls in base.Classes) {
				if (cls.ClassType != null)
					if (cls.ClassType != host.GetType(cls.ClassType.FullName)) {
						inited = false;
						hasChanges = true;
						break;
					}
			}
			if (!inited) {
				Type type = host.GetType(host.RootComponentClassName);
				if (type != null) {
					if(hasChanges) {
						classesByName.Clear();
						classesByType.Clear();
					}
					inited = true;
					// Scanning starts from the root component's assembly and follows its
					// references; visitedAssemblies is cleared afterwards so the next scan sees fresh
					// assemblies.
					Init(host.GetType(host.RootComponentClassName).Assembly);
					visitedAssemblies.Clear();
					return;
				}
				// With no root component type and no stale entries, the assemblies of the classes
				// already known are rescanned instead.
				if(!hasChanges) {
					Hashtable assemblies = new Hashtable();
					foreach (XPClassInfo cls in base.Classes) {
						if (cls.ClassType != null)
							assemblies[cls.ClassType.Assembly] = null;
					}
					foreach (Assembly asm in assemblies.Keys) {
						Init(asm.GetName());
					}
					visitedAssemblies.Clear();
				}
			}
		}
		/// <summary>
		/// Init runs first, so a rescan can register the type before the name table is checked.
		/// </summary>
		protected override XPClassInfo ResolveClassInfoByName(string assemblyName, string typeName) {
			Init();
			Type type = host.GetType(typeName);
			if(type == null) return null;
			XPClassInfo info = (XPClassInfo)classesByName[typeName];
			if(info != null) return info;
			return ResolveClassInfoByType(type);
		}
		/// <summary>
		/// Overridden with an empty body, so a changed class info does nothing further in this
		/// dictionary.
		/// </summary>
		protected override void DropDescendantsCache(XPClassInfo changedClassInfo) {
		}
	}
}
