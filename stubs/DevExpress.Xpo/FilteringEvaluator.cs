// Stand-in for DevExpress.Data.Filtering.Helpers (in-memory criteria evaluation); own code written from the callers in DevExpress.Xpo/src.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace DevExpress.Data.Filtering.Helpers {
	/// <summary>A property path split up: leading "^." steps (UpDepth), the tokens, and the rest after the first token.</summary>
	public class EvaluatorProperty {
		public readonly int UpDepth;
		public readonly string PropertyPath;
		string[] tokenized;
		public EvaluatorProperty(string fullPath) {
			int depth = 0;
			string path = fullPath ?? string.Empty;
			while(path.StartsWith("^.")) { depth++; path = path.Substring(2); }
			UpDepth = depth;
			PropertyPath = path;
		}
		public static EvaluatorProperty Create(OperandProperty property) { return new EvaluatorProperty(property.PropertyName); }
		public static bool GetIsThisProperty(string path) { return path == null || path.Length == 0 || path == "This" || path == "^"; }
		public string[] PropertyPathTokenized {
			get {
				if(tokenized == null) tokenized = PropertyPath.Split('.');
				return tokenized;
			}
		}
		public EvaluatorProperty SubProperty {
			get {
				int dot = PropertyPath.IndexOf('.');
				return new EvaluatorProperty(dot < 0 ? string.Empty : PropertyPath.Substring(dot + 1));
			}
		}
		public override string ToString() { return PropertyPath; }
	}

	public abstract class EvaluatorContextDescriptor {
		public abstract object GetPropertyValue(object source, EvaluatorProperty propertyPath);
		public abstract EvaluatorContext GetNestedContext(object source, string propertyPath);
		public abstract IEnumerable GetCollectionContexts(object source, string collectionName);
	}

	/// <summary>Reads plain objects through their type descriptors (public properties and ITypedList/ICustomTypeDescriptor).</summary>
	public class EvaluatorContextDescriptorDefault : EvaluatorContextDescriptor {
		PropertyDescriptor Find(object source, string name) {
			PropertyDescriptorCollection props = TypeDescriptor.GetProperties(source);
			return props.Find(name, false) ?? props.Find(name, true);
		}
		public override object GetPropertyValue(object source, EvaluatorProperty propertyPath) {
			if(source == null) return null;
			if(EvaluatorProperty.GetIsThisProperty(propertyPath.PropertyPath)) return source;
			string[] tokens = propertyPath.PropertyPathTokenized;
			object current = source;
			foreach(string token in tokens) {
				if(current == null) return null;
				PropertyDescriptor pd = Find(current, token);
				if(pd == null) throw new Exceptions.InvalidPropertyPathException("Can't find property '" + propertyPath.PropertyPath + "'");
				current = pd.GetValue(current);
			}
			return current;
		}
		public override EvaluatorContext GetNestedContext(object source, string propertyPath) {
			object value = GetPropertyValue(source, new EvaluatorProperty(propertyPath));
			return value == null ? null : new EvaluatorContext(this, value);
		}
		public override IEnumerable GetCollectionContexts(object source, string collectionName) {
			IEnumerable value = GetPropertyValue(source, new EvaluatorProperty(collectionName)) as IEnumerable;
			return value == null ? null : new CollectionContexts(this, value);
		}
	}

	public class EvaluatorContext {
		public readonly EvaluatorContextDescriptor Descriptor;
		public readonly object Source;
		public EvaluatorContext(EvaluatorContextDescriptor descriptor, object source) { Descriptor = descriptor; Source = source; }
		public object GetPropertyValue(EvaluatorProperty propertyPath) { return Descriptor.GetPropertyValue(Source, propertyPath); }
		public EvaluatorContext GetNestedContext(string propertyPath) { return Descriptor.GetNestedContext(Source, propertyPath); }
		public IEnumerable GetCollectionContexts(string collectionName) { return Descriptor.GetCollectionContexts(Source, collectionName); }
	}

	public class CollectionContexts : IEnumerable {
		readonly EvaluatorContextDescriptor descriptor;
		readonly IEnumerable source;
		public CollectionContexts(EvaluatorContextDescriptor descriptor, IEnumerable source) { this.descriptor = descriptor; this.source = source; }
		public IEnumerator GetEnumerator() {
			foreach(object o in source) yield return new EvaluatorContext(descriptor, o);
		}
	}

	/// <summary>
	/// Evaluates criteria against objects in memory. Text compares without regard to case, as the
	/// catalog does; null compares false except for Is Null.
	/// </summary>
	public class ExpressionEvaluator : IClientCriteriaVisitor {
		readonly EvaluatorContextDescriptor descriptor;
		readonly CriteriaOperator criteria;
		readonly bool caseSensitive;
		List<EvaluatorContext> contexts = new List<EvaluatorContext>();
		public ExpressionEvaluator(EvaluatorContextDescriptor descriptor, CriteriaOperator criteria) : this(descriptor, criteria, false) { }
		public ExpressionEvaluator(EvaluatorContextDescriptor descriptor, CriteriaOperator criteria, bool caseSensitive) {
			this.descriptor = descriptor; this.criteria = criteria; this.caseSensitive = caseSensitive;
		}
		public object Evaluate(object theObject) {
			if(ReferenceEquals(criteria, null)) return null;
			contexts.Clear();
			contexts.Add(new EvaluatorContext(descriptor, theObject));
			return Process(criteria);
		}
		/// <summary>True when the object satisfies the criteria; no criteria fits everything.</summary>
		public bool Fit(object theObject) {
			if(ReferenceEquals(criteria, null)) return true;
			return ToBool(Evaluate(theObject));
		}
		public ICollection Filter(IEnumerable objects) {
			ArrayList result = new ArrayList();
			foreach(object o in objects) if(Fit(o)) result.Add(o);
			return result;
		}
		object Process(CriteriaOperator op) { return ReferenceEquals(op, null) ? null : op.Accept(this); }
		static bool ToBool(object v) { return v is bool && (bool)v; }
		EvaluatorContext Current { get { return contexts[contexts.Count - 1]; } }

		public object Visit(OperandProperty theOperand) {
			EvaluatorProperty prop = EvaluatorProperty.Create(theOperand);
			EvaluatorContext ctx = contexts[Math.Max(0, contexts.Count - 1 - prop.UpDepth)];
			if(EvaluatorProperty.GetIsThisProperty(prop.PropertyPath)) return ctx.Source;
			try {
				return ctx.GetPropertyValue(prop);
			} catch(Exceptions.InvalidPropertyPathException) {
				// A column bound to a plain (not mapped) property, such as a read-only one.
				return new EvaluatorContextDescriptorDefault().GetPropertyValue(ctx.Source, prop);
			}
		}
		public object Visit(AggregateOperand theOperand) {
			IEnumerable items = ReferenceEquals(theOperand.CollectionProperty, null) ? null : Current.GetCollectionContexts(theOperand.CollectionProperty.PropertyName);
			int count = 0;
			List<object> values = new List<object>();
			if(items != null) {
				foreach(EvaluatorContext item in items) {
					contexts.Add(item);
					try {
						if(!ReferenceEquals(theOperand.Condition, null) && !ToBool(Process(theOperand.Condition))) continue;
						count++;
						if(theOperand.AggregateType == Aggregate.Exists) break;
						if(!ReferenceEquals(theOperand.AggregatedExpression, null)) {
							object v = Process(theOperand.AggregatedExpression);
							if(v != null) values.Add(v);
						}
					} finally { contexts.RemoveAt(contexts.Count - 1); }
				}
			}
			switch(theOperand.AggregateType) {
				case Aggregate.Exists: return count > 0;
				case Aggregate.Count: return count;
				case Aggregate.Max:
				case Aggregate.Min: {
					object best = null;
					foreach(object v in values)
						if(best == null || (Compare(v, best) > 0) == (theOperand.AggregateType == Aggregate.Max)) best = v;
					return best;
				}
				default: {
					if(values.Count == 0) return null;
					decimal sum = 0;
					foreach(object v in values) sum += Convert.ToDecimal(v, CultureInfo.InvariantCulture);
					return theOperand.AggregateType == Aggregate.Sum ? (object)sum : sum / values.Count;
				}
			}
		}
		public object Visit(BetweenOperator theOperator) {
			object v = Process(theOperator.TestExpression);
			object b = Process(theOperator.BeginExpression), e = Process(theOperator.EndExpression);
			if(v == null || b == null || e == null) return false;
			return Compare(v, b) >= 0 && Compare(v, e) <= 0;
		}
		public object Visit(BinaryOperator theOperator) {
			object l = Process(theOperator.LeftOperand), r = Process(theOperator.RightOperand);
			switch(theOperator.OperatorType) {
				case BinaryOperatorType.Equal: return l != null && r != null && Compare(l, r) == 0;
				case BinaryOperatorType.NotEqual: return l != null && r != null && Compare(l, r) != 0;
				case BinaryOperatorType.Greater: return l != null && r != null && Compare(l, r) > 0;
				case BinaryOperatorType.GreaterOrEqual: return l != null && r != null && Compare(l, r) >= 0;
				case BinaryOperatorType.Less: return l != null && r != null && Compare(l, r) < 0;
				case BinaryOperatorType.LessOrEqual: return l != null && r != null && Compare(l, r) <= 0;
				case BinaryOperatorType.Like: return l != null && r != null && Like(Convert.ToString(l, CultureInfo.InvariantCulture), Convert.ToString(r, CultureInfo.InvariantCulture));
			}
			if(l == null || r == null) return null;
			if(theOperator.OperatorType == BinaryOperatorType.Plus && (l is string || r is string)) return Convert.ToString(l, CultureInfo.InvariantCulture) + Convert.ToString(r, CultureInfo.InvariantCulture);
			decimal a = Convert.ToDecimal(l, CultureInfo.InvariantCulture), b = Convert.ToDecimal(r, CultureInfo.InvariantCulture);
			switch(theOperator.OperatorType) {
				case BinaryOperatorType.Plus: return a + b;
				case BinaryOperatorType.Minus: return a - b;
				case BinaryOperatorType.Multiply: return a * b;
				case BinaryOperatorType.Divide: return a / b;
				case BinaryOperatorType.Modulo: return a % b;
				case BinaryOperatorType.BitwiseAnd: return (long)a & (long)b;
				case BinaryOperatorType.BitwiseOr: return (long)a | (long)b;
				default: return (long)a ^ (long)b;
			}
		}
		public object Visit(UnaryOperator theOperator) {
			object v = Process(theOperator.Operand);
			switch(theOperator.OperatorType) {
				case UnaryOperatorType.IsNull: return IsNullValue(v);
				case UnaryOperatorType.Not: return v == null ? null : (object)!ToBool(v);
				case UnaryOperatorType.Minus: return v == null ? null : (object)(-Convert.ToDecimal(v, CultureInfo.InvariantCulture));
				case UnaryOperatorType.Plus: return v;
				default: return v == null ? null : (object)~Convert.ToInt64(v, CultureInfo.InvariantCulture);
			}
		}
		/// <summary>An unset date (DateTime.MinValue) counts as null, as it is stored.</summary>
		static bool IsNullValue(object v) { return v == null || v is DBNull || (v is DateTime && (DateTime)v == DateTime.MinValue); }
		public object Visit(InOperator theOperator) {
			object l = Process(theOperator.LeftOperand);
			if(l == null) return false;
			foreach(CriteriaOperator op in theOperator.Operands) {
				object r = Process(op);
				if(r != null && Compare(l, r) == 0) return true;
			}
			return false;
		}
		public object Visit(GroupOperator theOperator) {
			bool isAnd = theOperator.OperatorType == GroupOperatorType.And;
			foreach(CriteriaOperator op in theOperator.Operands) {
				bool v = ToBool(Process(op));
				if(isAnd && !v) return false;
				if(!isAnd && v) return true;
			}
			return isAnd;
		}
		public object Visit(OperandValue theOperand) { return theOperand.Value; }
		public object Visit(FunctionOperator theOperator) {
			List<object> args = new List<object>();
			foreach(CriteriaOperator op in theOperator.Operands) args.Add(Process(op));
			switch(theOperator.OperatorType) {
				case FunctionOperatorType.Iif: return ToBool(args[0]) ? args[1] : args[2];
				case FunctionOperatorType.IsNull: return args.Count == 1 ? (object)IsNullValue(args[0]) : (IsNullValue(args[0]) ? args[1] : args[0]);
				case FunctionOperatorType.Len: return args[0] == null ? null : (object)Convert.ToString(args[0], CultureInfo.InvariantCulture).Length;
				case FunctionOperatorType.Upper: return args[0] == null ? null : Convert.ToString(args[0], CultureInfo.InvariantCulture).ToUpperInvariant();
				case FunctionOperatorType.Lower: return args[0] == null ? null : Convert.ToString(args[0], CultureInfo.InvariantCulture).ToLowerInvariant();
				case FunctionOperatorType.Trim: return args[0] == null ? null : Convert.ToString(args[0], CultureInfo.InvariantCulture).Trim();
				case FunctionOperatorType.Concat: {
					StringBuilder sb = new StringBuilder();
					foreach(object a in args) sb.Append(Convert.ToString(a, CultureInfo.InvariantCulture));
					return sb.ToString();
				}
				case FunctionOperatorType.Substring: {
					string s = Convert.ToString(args[0], CultureInfo.InvariantCulture);
					int start = Convert.ToInt32(args[1]);
					return args.Count > 2 ? s.Substring(start, Convert.ToInt32(args[2])) : s.Substring(start);
				}
			}
			// Only the functions handled above are evaluated in this stub. Any other function
			// type, such as the date, math or conversion functions the library evaluates, ends in
			// NotSupportedException.
			throw new NotSupportedException("Function " + theOperator.OperatorType);
		}
		int Compare(object a, object b) {
			if(a is string || b is string)
				return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase);
			if(a is Enum) a = Convert.ToInt64(a, CultureInfo.InvariantCulture);
			if(b is Enum) b = Convert.ToInt64(b, CultureInfo.InvariantCulture);
			if(IsNumber(a) && IsNumber(b)) return Convert.ToDecimal(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDecimal(b, CultureInfo.InvariantCulture));
			if(a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
			if(a is IComparable) {
				try { return ((IComparable)a).CompareTo(Convert.ChangeType(b, a.GetType(), CultureInfo.InvariantCulture)); } catch(InvalidCastException) { }
			}
			return Equals(a, b) ? 0 : 1;
		}
		static bool IsNumber(object o) {
			return o is int || o is long || o is short || o is byte || o is double || o is float || o is decimal || o is uint || o is ulong || o is ushort || o is sbyte || o is bool;
		}
		/// <summary>SQL LIKE: % any run, _ one character; backslash is an ordinary character.</summary>
		bool Like(string value, string pattern) {
			StringBuilder rx = new StringBuilder("^");
			foreach(char c in pattern) {
				if(c == '%') rx.Append(".*");
				else if(c == '_') rx.Append('.');
				else rx.Append(Regex.Escape(c.ToString()));
			}
			rx.Append('$');
			return Regex.IsMatch(value, rx.ToString(), (caseSensitive ? RegexOptions.None : RegexOptions.IgnoreCase) | RegexOptions.Singleline);
		}
	}

	/// <summary>Works out the type a criteria expression yields; properties are resolved by subclasses.</summary>
	public abstract class CriteriaTypeResolverBase : IClientCriteriaVisitor {
		protected CriteriaTypeResolverBase() { }
		public Type Process(CriteriaOperator criteria) {
			if(ReferenceEquals(criteria, null)) return typeof(object);
			return (Type)criteria.Accept(this) ?? typeof(object);
		}
		public virtual object Visit(BetweenOperator theOperator) { return typeof(bool); }
		public virtual object Visit(BinaryOperator theOperator) {
			switch(theOperator.OperatorType) {
				case BinaryOperatorType.Equal: case BinaryOperatorType.NotEqual: case BinaryOperatorType.Greater: case BinaryOperatorType.Less:
				case BinaryOperatorType.LessOrEqual: case BinaryOperatorType.GreaterOrEqual: case BinaryOperatorType.Like:
					return typeof(bool);
			}
			return Process(theOperator.LeftOperand);
		}
		public virtual object Visit(UnaryOperator theOperator) {
			if(theOperator.OperatorType == UnaryOperatorType.IsNull || theOperator.OperatorType == UnaryOperatorType.Not) return typeof(bool);
			return Process(theOperator.Operand);
		}
		public virtual object Visit(InOperator theOperator) { return typeof(bool); }
		public virtual object Visit(GroupOperator theOperator) { return typeof(bool); }
		public virtual object Visit(OperandValue theOperand) { return theOperand.Value == null ? typeof(object) : theOperand.Value.GetType(); }
		public virtual object Visit(FunctionOperator theOperator) {
			switch(theOperator.OperatorType) {
				case FunctionOperatorType.IsNull: return theOperator.Operands.Count == 1 ? typeof(bool) : Process(theOperator.Operands[0]);
				case FunctionOperatorType.Len: return typeof(int);
				case FunctionOperatorType.Iif: return Process(theOperator.Operands[1]);
				// Every other function, including numeric and date ones, is typed as string in
				// this stub, whereas the library resolves a result type for each function.
				default: return typeof(string);
			}
		}
		object IClientCriteriaVisitor.Visit(OperandProperty theOperand) { return typeof(object); }
		object IClientCriteriaVisitor.Visit(AggregateOperand theOperand) { return typeof(object); }
	}
}

namespace DevExpress.Data.Helpers { }
namespace DevExpress.Xpo.Logger.Transport { }
