/*
 * Resolves criteria property paths against DataRow objects for the criteria evaluator. A one-token
 * path reads a column of this descriptor's table, and a longer path follows the child relation
 * named by its first token to a single child row, where the rest of the path is evaluated. Child
 * descriptors are created on first use, one per relation name. When context caching is on, each
 * child descriptor remembers its last nested context, or the fact that there was none. Collection
 * paths return every child row of the named relation.
 */
using System;
using System.Collections;
using System.Data;
using System.Globalization;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Data.Filtering.Exceptions;
namespace DevExpress.Xpo.DB.Helpers {
	public class DataViewEvaluatorContextDescriptor : EvaluatorContextDescriptor {
		private object cache;
		private bool contextCaching;
		/// <summary>
		/// Setting this flag also sets it on every child descriptor. Turning it off clears this
		/// descriptor's cached context. The cache is not keyed by source row, so while caching is
		/// on the same nested context is returned for any row.
		/// </summary>
		public bool ContextCaching {
			set {
				if(contextCaching == value)
					return;
				contextCaching = value;
				if(!value)
					cache = null;
				foreach(DataViewEvaluatorContextDescriptor desc in children.Values)
					desc.ContextCaching = value;
			}
		}
		/// <summary>
		/// Child descriptors keyed by the relation name used in the property path.
		/// </summary>
		Hashtable children = new Hashtable();
		public readonly DataTable Table;
		DataRelation relation;
		public DataViewEvaluatorContextDescriptor(DataRelation relation)
		{
			this.Table = relation.ChildTable;
			this.relation = relation;
		}
		public DataViewEvaluatorContextDescriptor(DataTable table) {
			this.Table = table;
		}
		public override object GetPropertyValue(object source, EvaluatorProperty propertyPath) {
			if(source == null)
				return null;
			if(propertyPath.PropertyPathTokenized.Length == 1) {
				DataRow row = (DataRow)source;
				DataColumn column = Table.Columns[propertyPath.PropertyPathTokenized[0]];
				if(column != null)
					return row[column];
				else
					throw new InvalidPropertyPathException(string.Format(CultureInfo.InvariantCulture, "Can't find property '{0}'", propertyPath));
			}
			else {
				EvaluatorContext ctx = GetNestedContext(source, propertyPath.PropertyPathTokenized[0]);
				if(ctx == null)
					return null;
				return ctx.GetPropertyValue(propertyPath.SubProperty);
			}
		}
		/// <summary>
		/// Cached when a relation produced no child row. This lets a cached "no row" be told apart
		/// from "nothing cached", which is null.
		/// </summary>
		static object noResult = new object();
		public override EvaluatorContext GetNestedContext(object source, string propertyPath) {
			DataRow sourceRow = (DataRow)source;
			DataViewEvaluatorContextDescriptor childDesc = (DataViewEvaluatorContextDescriptor)children[propertyPath];
			DataRelation rel;
			if(childDesc == null) {
				// The relation is looked up on the source row's own table, and the new descriptor
				// takes its caching flag from this one.
				rel = sourceRow.Table.ChildRelations[propertyPath];
				childDesc = new DataViewEvaluatorContextDescriptor(rel);
				childDesc.ContextCaching = contextCaching;
				children[propertyPath] = childDesc;
			}
			else
				rel = childDesc.relation;
			if(contextCaching) {
				object o = childDesc.cache;
				if(o != null)
					return o == noResult ? null : (EvaluatorContext)o;
			}
			DataRow[] rows = sourceRow.GetChildRows(rel);
			// A nested path must resolve to at most one row. Two or more child rows raise an
			// error, and zero rows give a null context, so the property value is null.
			if(rows.Length > 1)
				throw new ArgumentException("single row expected at '" + propertyPath + "', in real: " + rows.Length.ToString());
			EvaluatorContext ret = rows.Length == 0 ? null : new EvaluatorContext(childDesc, rows[0]);
			if(contextCaching)
				childDesc.cache = ret == null ? noResult : ret;
			return ret;
		}
		public override System.Collections.IEnumerable GetCollectionContexts(object source, string collectionName) {
			DataRelation rel = Table.ChildRelations[collectionName];
			if(rel == null)
				throw new ArgumentException("not a collection '" + collectionName + "'. Malformed query or internal xpo error");
			DataRow sourceRow = (DataRow)source;
			// A fresh descriptor is built for every call, so collection contexts never use the
			// cached children or their caches.
			return new CollectionContexts(new DataViewEvaluatorContextDescriptor(rel.ChildTable), sourceRow.GetChildRows(rel));
		}
	}
}
