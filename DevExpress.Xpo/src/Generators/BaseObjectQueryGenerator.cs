/*
 * Builds one statement per table that an object's class hierarchy maps to, each filled with column
 * and value pairs taken from the object. GenerateSql finds the mapped classes, then sets ClassInfo
 * to each in turn and runs the base generator. Every per-table pass therefore reads the same
 * stored property list and object. Derived generators supply the statement type, and through
 * ShoudPersist and AddParameter they decide which members a statement gets and where the values
 * go.
 */
using System;
using DevExpress.Xpo.Metadata;
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata.Helpers;
namespace DevExpress.Xpo.Generators {
	public abstract class BaseObjectQueryGenerator : BaseQueryGenerator {
		protected object theObject;
		protected MemberInfoCollection properties;
		protected ArrayList GenerateSql(CriteriaOperator criteria, MemberInfoCollection properties) {
			return GenerateSql(criteria, properties, true);
		}
		protected ArrayList GenerateSql(CriteriaOperator criteria, MemberInfoCollection properties, bool reverse) {			
			if(properties == null) {
				properties = new MemberInfoCollection(ClassInfo );
				foreach(XPMemberInfo prop in ClassInfo.PersistentProperties) {
					properties.Add(prop);
				}
			}
			this.properties = properties;
			ArrayList classes = GetClasses();
			if(reverse) classes.Reverse();
			// The class list is reused in place, with each entry replaced by its generated
			// statement. ClassInfo is left at the last class processed.
			for(int i = 0; i < classes.Count; i++) {
				ClassInfo = (XPClassInfo)classes[i];
				classes[i] = GenerateSql(criteria);
			}
			return classes;
		}
		/// <summary>
		/// Walks from the current class up to the root and adds one class per own-table ancestor.
		/// The class added is the most derived persistent class mapped into that table. Example: C
		/// (not own table) : B (own table) : A (own table) yields C for B's table, then A.
		/// </summary>
		protected ArrayList GetClasses() {
			ArrayList classes = new ArrayList(4);
			XPClassInfo currentClassInfo = ClassInfo;
			XPClassInfo persistClassInfo = currentClassInfo;
			do {
				if(currentClassInfo.IsPersistent && currentClassInfo.TableMapType == MapInheritanceType.OwnTable) {
					classes.Add(persistClassInfo);
					persistClassInfo = currentClassInfo.BaseClass;
					while(persistClassInfo != null && !persistClassInfo.IsPersistent) {
						persistClassInfo = persistClassInfo.BaseClass;
					}
				}
				currentClassInfo = currentClassInfo.BaseClass;
			} while(currentClassInfo != null);
			return classes;
		}
		OperandValue GetMemberParameter(XPMemberInfo member, object theObject) {
			if(theObject == null)
				return new OperandValue(null);
			object o;
			// For a key member the object itself is passed on instead of a member value, and any
			// converter then turns it into its storage form.
			if(member.IsKey) {
				o = theObject;
			} else {
				o = member.GetValue(theObject);
			}
			ValueConverter converter = member.Converter;
			if(converter != null) {
				o = converter.ConvertToStorageType(o);
			}
			return GetConstParameter(o);
		}
		protected virtual bool ShoudPersist(XPMemberInfo member) {
			return member.IsMappingClass(ClassInfo);
		}
		protected virtual void AddParameter(OperandValue parameter) {}
		protected void BuildFieldList() {
			int mcount = properties.Count;
			for(int i = 0; i < mcount; i++) {
				XPMemberInfo member = properties[i];
				if(!ShoudPersist(member)) continue;
				string currentMapping;
				ArrayList membersList = GetMembers(member, out currentMapping);
				// A null list means a single-column member. Otherwise each sub-member gets a
				// column named by the mapping prefix plus its own field. Columns and parameters
				// are added in pairs, so parameter positions match column positions.
				if(membersList == null) {
					Root.Operands.Add(new QueryOperand(Root.GetColumn(member.MappingField), null));
					AddParameter(GetMemberParameter(member, theObject));
				} else {
					// Sub-member values come from the referenced object, unless the member is not
					// a reference or is itself the first entry.
					object theInnerObject = member.ReferenceType == null || membersList[0] == member ? theObject : member.GetValue(theObject);
					for(int j = 0; j < membersList.Count; j++) {
						XPMemberInfo member2 = (XPMemberInfo)membersList[j];
						Root.Operands.Add(new QueryOperand(Root.GetColumn(currentMapping + member2.MappingField), null));
						AddParameter(GetMemberParameter(member2, theInnerObject));
					}
				}
			}
		}
		protected static CriteriaOperator BuildKeyCriteria(XPDictionary dictionary, object theObject)  {
			return new BinaryOperator(new OperandProperty(dictionary.GetClassInfo(theObject).KeyProperty.Name), new OperandValue(theObject), BinaryOperatorType.Equal);
		}
		protected override void InitData() {
			base.InitData();
			Root.Alias = null;
		}
		protected BaseObjectQueryGenerator(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject) : this(dictionary.GetClassInfo(theObject), batchWideData) {
			this.theObject = theObject;
		}
		protected BaseObjectQueryGenerator(XPClassInfo classInfo, BatchWideDataHolder batchWideData) : base(classInfo, batchWideData) {
		}
		/// <summary>
		/// A version of -1 also matches rows whose lock column is null.
		/// </summary>
		public static CriteriaOperator GetLockingCriteria(int version, XPMemberInfo optimisticLock) {
			if(version == -1) {
				return CriteriaOperator.Or(new BinaryOperator(optimisticLock.Name, version), new NullOperator(optimisticLock.Name));
			}
			return new BinaryOperator(optimisticLock.Name, version);
		}
	}
}
