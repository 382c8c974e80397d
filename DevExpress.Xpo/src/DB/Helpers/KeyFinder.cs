/*
 * Works out which primary-key values a criteria restricts a table to, for tables with a
 * single-column primary key. The visitor maps the key column to a private sentinel and a constant
 * to its value. Equal and In tests against the key become an ArrayList of key values. And groups
 * concatenate the lists of their key-bearing operands. Find returns null when no list can be
 * derived.
 */
using System;
using System.Collections;
using System.Data;
using DevExpress.Data.Filtering;
namespace DevExpress.Xpo.DB.Helpers {
	public class KeyFinder : IClientCriteriaVisitor {
		DataTable table;
		/// <summary>
		/// Sentinel returned for an operand naming the primary-key column, so binary and In visits
		/// can recognise the key side.
		/// </summary>
		static object key = new object();
		object Process(CriteriaOperator criteria) {
			if(Object.ReferenceEquals(criteria, null))
				return null;
			return criteria.Accept(this);
		}
		object ICriteriaVisitor.Visit(FunctionOperator theOperator) {
			return null;
		}
		object ICriteriaVisitor.Visit(OperandValue theOperand) {
			return theOperand.Value;
		}
		object ICriteriaVisitor.Visit(GroupOperator theOperator) {
			int count = theOperator.Operands.Count;
			ArrayList result = null;
			for(int i = 0; i < count; i++) {
				object one = Process(theOperator.Operands[i]);
				ArrayList arr = one as ArrayList;
				if(arr != null) {
					// The first list found is reused and extended in place.
					if(result == null)
						result = arr;
					else
						result.AddRange(arr);
				} else {
					// In an Or group, one operand that gives no key list makes the whole group
					// null. In an And group such operands are skipped. For example, Or(Id = 1,
					// Name = 'a') gives null, while And(Id = 1, Name = 'a') gives [1].
					if(theOperator.OperatorType == GroupOperatorType.Or)
						return null;
				}
			}			
			return result;
		}
		object ICriteriaVisitor.Visit(InOperator theOperator) {
			object left = Process(theOperator.LeftOperand);
			if(left != key)
				return null;
			int count = theOperator.Operands.Count;
			ArrayList ret = new ArrayList(count);
			for(int i = 0; i < count; i++) {
				object one = Process(theOperator.Operands[i]);
				// Null values are dropped, and an In with no remaining values gives null instead
				// of an empty list.
				if(one != null)
					ret.Add(one);
			}
			if(ret.Count <= 0)
				return null;
			return ret;
		}
		object ICriteriaVisitor.Visit(UnaryOperator theOperator) {
			return null;
		}
		object ICriteriaVisitor.Visit(BinaryOperator theOperator) {
			if(theOperator.OperatorType != BinaryOperatorType.Equal)
				return null;
			object left = Process(theOperator.LeftOperand);
			object right = Process(theOperator.RightOperand);
			// The key may be on either side, so both Id = 5 and 5 = Id yield [5]. A null constant
			// yields no list.
			if(left == key && right != null) {
				ArrayList ar = new ArrayList(1);
				ar.Add(right);
				return ar;
			}
			if(right == key && left != null) {
				ArrayList ar = new ArrayList(1);
				ar.Add(left);
				return ar;
			}
			return null;
		}
		object ICriteriaVisitor.Visit(BetweenOperator theOperator) {
			return null;
		}
		public KeyFinder(DataTable table)
		{
			this.table = table;
		}
		public IList Find(CriteriaOperator criteria) {
			// A missing or multi-column primary key gives null without visiting the criteria.
			if(table.PrimaryKey == null || table.PrimaryKey.Length != 1)
				return null;		
			return (IList)criteria.Accept(this);
		}
		object IClientCriteriaVisitor.Visit(OperandProperty theOperand) {
			if(table.PrimaryKey[0].ColumnName == theOperand.PropertyName)
				return key;
			return null;
		}
		object IClientCriteriaVisitor.Visit(AggregateOperand theOperand) {
			return null;
		}
	}
}
