// Stand-in for XPO's Purger (removal of soft-deleted rows), built on DevExpress.Xpo/src's PurgerObjectRecord, PurgerObjectUid, PurgeFK and PurgeResult; own code.
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Helpers {
	/// <summary>
	/// Finds every row marked deleted (GCRecord set), keeps those a live row still refers to (and
	/// what they refer to in turn), and removes the rest together with their many-to-many links.
	/// </summary>
	public class Purger {
		readonly Session session;
		readonly Dictionary<PurgerObjectUid, PurgerObjectRecord> records = new Dictionary<PurgerObjectUid, PurgerObjectRecord>();
		readonly Dictionary<PurgerObjectUid, object> objects = new Dictionary<PurgerObjectUid, object>();
		readonly HashSet<PurgerObjectUid> keep = new HashSet<PurgerObjectUid>();
		public Purger(Session session) { this.session = session; }

		List<XPClassInfo> PersistentClasses() {
			List<XPClassInfo> result = new List<XPClassInfo>();
			foreach(XPClassInfo ci in new ArrayList(session.Dictionary.Classes)) if(ci.IsPersistent && ci.KeyProperty != null) result.Add(ci);
			return result;
		}
		public PurgeResult Purge() {
			PurgeResult result = new PurgeResult();
			session.Connect();
			List<XPClassInfo> classes = PersistentClasses();
			CollectionCriteriaPatcher all = new CollectionCriteriaPatcher(true, null);
			foreach(XPClassInfo ci in classes) {
				if(!ci.IsGCRecordObject || !ReferenceEquals(ci.IdClass, ci)) continue;
				CriteriaOperator deleted = new NullOperator(GCRecordField.StaticName).Not();
				foreach(object o in session.GetObjects(ci, deleted, null, 0, all, false)) {
					XPClassInfo actual = session.GetClassInfo(o);
					PurgerObjectRecord record = new PurgerObjectRecord(this, actual, actual.GetId(o));
					PurgerObjectUid uid = record.GetUid();
					if(records.ContainsKey(uid)) continue;
					records.Add(uid, record);
					objects.Add(uid, o);
				}
			}
			result.Processed = records.Count;
			if(records.Count == 0) return result;
			HashSet<PurgeFK> fks = new HashSet<PurgeFK>();
			foreach(XPClassInfo ci in classes)
				foreach(XPMemberInfo m in ci.PersistentProperties)
					if(m.ReferenceType != null && !(m is ServiceField) && m.ReferenceType.IsGCRecordObject && m.IsMappingClass(ci))
						fks.Add(new PurgeFK(m, ci.TableClass));
			foreach(PurgeFK fk in fks) ScanReferences(fk);
			// A kept row keeps whatever deleted row it refers to.
			Queue<PurgerObjectUid> queue = new Queue<PurgerObjectUid>(keep);
			while(queue.Count > 0) {
				foreach(PurgerObjectRecord target in records[queue.Dequeue()].ReferencedObjects) {
					PurgerObjectUid uid = target.GetUid();
					if(keep.Add(uid)) queue.Enqueue(uid);
				}
			}
			result.ReferencedByNonDeletedObjects = keep.Count;
			foreach(KeyValuePair<PurgerObjectUid, PurgerObjectRecord> kv in records) {
				if(keep.Contains(kv.Key)) { result.NonPurged++; continue; }
				DeleteLinks(kv.Value, classes);
				BatchWideDataHolder batch = new BatchWideDataHolder(session.Dictionary);
				ArrayList statements = DeleteQueryGenerator.GenerateDelete(session.Dictionary, batch, objects[kv.Key]);
				session.DataLayer.ModifyData((ModificationStatement[])statements.ToArray(typeof(ModificationStatement)));
				session.RemoveFromCache(objects[kv.Key]);
				kv.Value.ClearReferencedObjects();
				kv.Value.ClearReferredByObjects();
				result.Purged++;
			}
			return result;
		}
		/// <summary>Reads (key, reference) of every row of the referring table and links them to the deleted records.</summary>
		void ScanReferences(PurgeFK fk) {
			XPClassInfo owner = fk.MappingClass;
			XPClassInfo target = fk.Reference.ReferenceType;
			SelectStatement select = new SelectStatement(new DBTable(owner.TableName), "N0");
			select.Operands.Add(new QueryOperand(owner.KeyProperty.MappingField, "N0"));
			select.Operands.Add(new QueryOperand(fk.Reference.MappingField, "N0"));
			select.Condition = new UnaryOperator(UnaryOperatorType.Not, new UnaryOperator(UnaryOperatorType.IsNull, new QueryOperand(fk.Reference.MappingField, "N0")));
			foreach(SelectStatementResultRow row in session.DataLayer.SelectData(select).ResultSet[0].Rows) {
				PurgerObjectRecord targetRecord;
				object targetKey = MemberValues.ChangeType(row.Values[1], target.KeyProperty.MemberType);
				if(!records.TryGetValue(new PurgerObjectUid(target, targetKey), out targetRecord)) continue;
				object ownerKey = MemberValues.ChangeType(row.Values[0], owner.KeyProperty.MemberType);
				PurgerObjectRecord ownerRecord;
				if(owner is IntermediateClassInfo) continue;
				if(records.TryGetValue(new PurgerObjectUid(owner, ownerKey), out ownerRecord)) {
					ownerRecord.ReferencedObjects.Add(targetRecord);
					targetRecord.ReferredByObjects.Add(ownerRecord);
				} else {
					keep.Add(targetRecord.GetUid());
				}
			}
		}
		void DeleteLinks(PurgerObjectRecord record, List<XPClassInfo> classes) {
			foreach(XPClassInfo ci in classes) {
				if(!(ci is IntermediateClassInfo)) continue;
				foreach(XPMemberInfo m in ci.PersistentProperties) {
					if(m.ReferenceType == null || !record.ClassInfo.IsAssignableTo(m.ReferenceType)) continue;
					DeleteStatement delete = new DeleteStatement(new DBTable(ci.TableName), null);
					delete.Condition = new BinaryOperator(new QueryOperand(m.MappingField, null), new OperandValue(record.Key), BinaryOperatorType.Equal);
					session.DataLayer.ModifyData(delete);
				}
			}
		}
	}
}
