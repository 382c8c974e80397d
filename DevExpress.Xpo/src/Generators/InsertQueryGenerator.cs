/*
 * Produces the insert statements for one object, one per mapped table. There is no WHERE part
 * because GenerateInsert passes a null criteria. Each column from the shared field list is paired
 * with a value parameter on the insert statement.
 */
using System;
using DevExpress.Xpo.Metadata;
using System.Collections;
using DevExpress.Xpo.DB;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata.Helpers;
namespace DevExpress.Xpo.Generators {
	public class InsertQueryGenerator : BaseObjectQueryGenerator {
		bool autoIncrement;
		protected new InsertStatement Root {
			get {
				return (InsertStatement)base.Root;
			}
		}
		protected override void InitData() {
			base.InitData();
			XPMemberInfo keyProperty = ClassInfo.KeyProperty;
			// Only the table that holds the identity key gets a generated key. There the key
			// column is left out of the field list and an identity parameter for the object is
			// attached instead. Other tables of the hierarchy write the key as an ordinary value.
			if(ClassInfo.TableName == ClassInfo.IdClass.TableName && keyProperty.IsIdentity) {
				Root.IdentityParameter = BatchWideData.CreateIdentityParameter(theObject);
				Root.IdentityColumn = keyProperty.MappingField;
				autoIncrement = true;
			} else {
				autoIncrement = false;
			}
		}
		protected override void AddParameter(OperandValue parameter) {
			Root.Parameters.Add(parameter);
		}
		protected override bool ShoudPersist(XPMemberInfo member) {
			if(autoIncrement && member.IsKey)
				return false;
			return member.IsMappingClass(ClassInfo);
		}
		protected override void InternalGenerateSql(CriteriaOperator criteria) {
			BuildFieldList();
		}
		private InsertQueryGenerator(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject) : base(dictionary, batchWideData, theObject) {}
		[Obsolete("Use overload with BatchWideDataHolder instead")]
		public static ArrayList GenerateInsert(XPDictionary dictionary, object theObject, MemberInfoCollection properties) {
			return GenerateInsert(dictionary, new BatchWideDataHolder(dictionary), theObject, properties);
		}
		public static ArrayList GenerateInsert(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject, MemberInfoCollection properties) {
			return new InsertQueryGenerator(dictionary, batchWideData, theObject).GenerateSql(null, properties);
		}
		protected override BaseStatement CreateRootStatement(DBTable table, string alias) {
			return new InsertStatement(table, alias);
		}
	}
}
