/*
 * Produces update statements for one object, one per mapped table. Each statement sets the
 * object's non-key columns and is filtered by a WHERE built from the object's key and any extra
 * criteria. The key member is removed from the shared property list before the field list is
 * built. The id-class criteria are added only to the statement for the table that holds the key.
 */
using System;
using DevExpress.Xpo.Metadata;
using System.Collections;
using DevExpress.Xpo.DB;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata.Helpers;
namespace DevExpress.Xpo.Generators {
	public class UpdateQueryGenerator : BaseObjectQueryGenerator {
		readonly CriteriaOperator idClassCriteria;
		protected new UpdateStatement Root {
			get {
				return (UpdateStatement)base.Root;
			}
		}
		protected override void InitData() {
			base.InitData();
			// Each statement is marked as affecting one record.
			Root.RecordsAffected = 1;
		}
		protected override void AddParameter(OperandValue parameter) {
			Root.Parameters.Add(parameter);
		}
		CriteriaOperator GetFeaturedCriteria(CriteriaOperator criteria) {
			if(ClassInfo.IdClass.TableName != ClassInfo.TableName)
				return criteria;
			return CriteriaOperator.And(criteria, idClassCriteria);
		}
		protected override void InternalGenerateSql(CriteriaOperator criteria) {
			// The removal changes the collection handed to GenerateSql, which may be the caller's
			// own. For later tables the key is already absent.
			properties.Remove(ClassInfo.KeyProperty);
			BuildFieldList();
			BuildAssociationTree(GetFeaturedCriteria(criteria));
		}
		private UpdateQueryGenerator(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject, CriteriaOperator idClassCriteria) : base(dictionary, batchWideData, theObject) {
			this.idClassCriteria = idClassCriteria;
		}
		private UpdateQueryGenerator(XPClassInfo classInfo, BatchWideDataHolder batchWideData) : base(classInfo, batchWideData) {}
		public static ArrayList GenerateUpdate(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject, MemberInfoCollection properties, CriteriaOperator criteria, CriteriaOperator idClassCriteria) {
			// The row is picked by key equal to the object, combined with the caller's criteria.
			CriteriaOperator key = BaseObjectQueryGenerator.BuildKeyCriteria(dictionary, theObject);
			CriteriaOperator newCriteria = CriteriaOperator.And(key, criteria);
			return new UpdateQueryGenerator(dictionary, batchWideData, theObject, idClassCriteria).GenerateSql(newCriteria, properties);
		}
		[Obsolete("Use overload with BatchWideDataHolder instead")]
		public static ArrayList GenerateUpdate(XPDictionary dictionary, object theObject, MemberInfoCollection properties, CriteriaOperator criteria, CriteriaOperator idClassCriteria) {
			return GenerateUpdate(dictionary, new BatchWideDataHolder(dictionary), theObject, properties, criteria, idClassCriteria); 
		}
		/// <summary>
		/// No object is bound here, so values read through GetMemberParameter become null
		/// parameters and the criteria alone select the rows.
		/// </summary>
		public static ArrayList GenerateUpdate(XPClassInfo classInfo, MemberInfoCollection properties, CriteriaOperator criteria, BatchWideDataHolder batchWideData) {
			return new UpdateQueryGenerator(classInfo, batchWideData).GenerateSql(criteria, properties);
		}
		public static ArrayList GenerateUpdate(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject, MemberInfoCollection properties, CriteriaOperator criteria) {
			return GenerateUpdate(dictionary, batchWideData, theObject, properties, criteria, null);
		}
		public static ArrayList GenerateUpdate(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject, MemberInfoCollection properties) {
			return GenerateUpdate(dictionary, batchWideData, theObject, properties, null);
		}
		protected override BaseStatement CreateRootStatement(DBTable table, string alias) {
			return new UpdateStatement(table, alias);
		}
	}
}
