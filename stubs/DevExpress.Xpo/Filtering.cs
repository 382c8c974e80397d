// Stand-in for DevExpress.Data.Filtering (the criteria model); own code written from the callers in DevExpress.Xpo/src and DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace DevExpress.Data.Filtering {
	public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like, BitwiseAnd, BitwiseOr, BitwiseXor, Divide, Modulo, Multiply, Plus, Minus }
	public enum UnaryOperatorType { BitwiseNot, Plus, Minus, Not, IsNull }
	public enum GroupOperatorType { And, Or }
	public enum Aggregate { Exists, Count, Max, Min, Avg, Sum }
	public enum FunctionOperatorType { None, Custom, Iif, IsNull, Len, Substring, Upper, Lower, Concat, Trim }

	public interface ICriteriaVisitor {
		object Visit(BetweenOperator theOperator);
		object Visit(BinaryOperator theOperator);
		object Visit(UnaryOperator theOperator);
		object Visit(InOperator theOperator);
		object Visit(GroupOperator theOperator);
		object Visit(OperandValue theOperand);
		object Visit(FunctionOperator theOperator);
	}
	public interface IClientCriteriaVisitor : ICriteriaVisitor {
		object Visit(OperandProperty theOperand);
		object Visit(AggregateOperand theOperand);
	}

	public class CriteriaOperatorCollection : List<CriteriaOperator> {
		public CriteriaOperatorCollection() { }
		public CriteriaOperatorCollection(IEnumerable<CriteriaOperator> items) : base(items) { }
	}

	/// <summary>
	/// Base of every criteria node. Equality is by value (same text form); == and != build criteria,
	/// so null tests must use ReferenceEquals.
	/// </summary>
	public abstract class CriteriaOperator : ICloneable {
		public abstract object Accept(ICriteriaVisitor visitor);
		public abstract CriteriaOperator CloneOperator();
		public object Clone() { return CloneOperator(); }
		protected static CriteriaOperator CloneOrNull(CriteriaOperator op) { return ReferenceEquals(op, null) ? null : op.CloneOperator(); }
		public static CriteriaOperator And(CriteriaOperator left, CriteriaOperator right) { return GroupOperator.Combine(GroupOperatorType.And, left, right); }
		public static CriteriaOperator Or(CriteriaOperator left, CriteriaOperator right) { return GroupOperator.Combine(GroupOperatorType.Or, left, right); }
		public static CriteriaOperator And(params CriteriaOperator[] operands) { return new GroupOperator(GroupOperatorType.And, operands); }
		public static CriteriaOperator Or(params CriteriaOperator[] operands) { return new GroupOperator(GroupOperatorType.Or, operands); }
		public CriteriaOperator Not() { return new UnaryOperator(UnaryOperatorType.Not, this); }
		public CriteriaOperator IsNull() { return new UnaryOperator(UnaryOperatorType.IsNull, this); }
		public static CriteriaOperator Parse(string criteria, params object[] parameters) { return CriteriaParser.Parse(criteria, parameters); }
		public static string ToString(CriteriaOperator criteria) { return ReferenceEquals(criteria, null) ? string.Empty : criteria.ToString(); }
		public override string ToString() { return CriteriaToStringVisitor.Format(this); }
		public override bool Equals(object obj) {
			CriteriaOperator other = obj as CriteriaOperator;
			if(ReferenceEquals(other, null) || other.GetType() != GetType()) return false;
			return ToString() == other.ToString();
		}
		public override int GetHashCode() { return ToString().GetHashCode(); }
		public static BinaryOperator operator ==(CriteriaOperator left, CriteriaOperator right) { return new BinaryOperator(left, right, BinaryOperatorType.Equal); }
		public static BinaryOperator operator !=(CriteriaOperator left, CriteriaOperator right) { return new BinaryOperator(left, right, BinaryOperatorType.NotEqual); }
	}

	public class OperandValue : CriteriaOperator {
		object value;
		public OperandValue() { }
		public OperandValue(object value) { this.value = value; }
		public virtual object Value { get { return value; } set { this.value = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() { return new OperandValue(Value); }
	}
	public class ConstantValue : OperandValue {
		public ConstantValue(object value) : base(value) { }
		public override CriteriaOperator CloneOperator() { return new ConstantValue(Value); }
	}
	public class OperandParameter : OperandValue {
		string parameterName;
		public OperandParameter(string parameterName, object value) : base(value) { this.parameterName = parameterName; }
		public OperandParameter(string parameterName) : this(parameterName, null) { }
		public string ParameterName { get { return parameterName; } set { parameterName = value; } }
		public override CriteriaOperator CloneOperator() { return new OperandParameter(parameterName, Value); }
	}
	/// <summary>A literal SQL text; this stand-in keeps it as a value.</summary>
	public class OperandQuery : OperandValue {
		public OperandQuery(string text) : base(text) { }
		public override CriteriaOperator CloneOperator() { return new OperandQuery((string)Value); }
	}

	public class OperandProperty : CriteriaOperator {
		string propertyName;
		public OperandProperty() { }
		public OperandProperty(string propertyName) { this.propertyName = propertyName; }
		public string PropertyName { get { return propertyName; } set { propertyName = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return ((IClientCriteriaVisitor)visitor).Visit(this); }
		public override CriteriaOperator CloneOperator() { return new OperandProperty(propertyName); }
	}

	public class BinaryOperator : CriteriaOperator {
		CriteriaOperator left, right;
		BinaryOperatorType type;
		public BinaryOperator() { }
		public BinaryOperator(CriteriaOperator left, CriteriaOperator right, BinaryOperatorType type) { this.left = left; this.right = right; this.type = type; }
		public BinaryOperator(string propertyName, object value, BinaryOperatorType type) : this(new OperandProperty(propertyName), AsOperand(value), type) { }
		public BinaryOperator(string propertyName, object value) : this(propertyName, value, BinaryOperatorType.Equal) { }
		internal static CriteriaOperator AsOperand(object value) {
			CriteriaOperator op = value as CriteriaOperator;
			return ReferenceEquals(op, null) ? new OperandValue(value) : op;
		}
		public CriteriaOperator LeftOperand { get { return left; } set { left = value; } }
		public CriteriaOperator RightOperand { get { return right; } set { right = value; } }
		public BinaryOperatorType OperatorType { get { return type; } set { type = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() { return new BinaryOperator(CloneOrNull(left), CloneOrNull(right), type); }
	}

	public class UnaryOperator : CriteriaOperator {
		CriteriaOperator operand;
		UnaryOperatorType type;
		public UnaryOperator() { }
		public UnaryOperator(UnaryOperatorType type, CriteriaOperator operand) { this.type = type; this.operand = operand; }
		public UnaryOperator(UnaryOperatorType type, string propertyName) : this(type, new OperandProperty(propertyName)) { }
		public CriteriaOperator Operand { get { return operand; } set { operand = value; } }
		public UnaryOperatorType OperatorType { get { return type; } set { type = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() { return new UnaryOperator(type, CloneOrNull(operand)); }
	}
	/// <summary>"Operand is null"; reaches visitors as a UnaryOperator.</summary>
	public class NullOperator : UnaryOperator {
		public NullOperator() : base(UnaryOperatorType.IsNull, (CriteriaOperator)null) { }
		public NullOperator(CriteriaOperator operand) : base(UnaryOperatorType.IsNull, operand) { }
		public NullOperator(string propertyName) : base(UnaryOperatorType.IsNull, new OperandProperty(propertyName)) { }
		public override CriteriaOperator CloneOperator() { return new NullOperator(CloneOrNull(Operand)); }
	}
	public class NotOperator : UnaryOperator {
		public NotOperator(CriteriaOperator operand) : base(UnaryOperatorType.Not, operand) { }
		public override CriteriaOperator CloneOperator() { return new NotOperator(CloneOrNull(Operand)); }
	}

	public class GroupOperator : CriteriaOperator {
		CriteriaOperatorCollection operands = new CriteriaOperatorCollection();
		GroupOperatorType type;
		public GroupOperator() : this(GroupOperatorType.And) { }
		public GroupOperator(params CriteriaOperator[] operands) : this(GroupOperatorType.And, operands) { }
		/// <summary>Null operands (an array with empty slots) are left out.</summary>
		public GroupOperator(GroupOperatorType type, params CriteriaOperator[] operands) {
			this.type = type;
			if(operands != null)
				foreach(CriteriaOperator op in operands)
					if(!ReferenceEquals(op, null)) this.operands.Add(op);
		}
		public GroupOperator(GroupOperatorType type, IEnumerable<CriteriaOperator> operands) : this(type, new List<CriteriaOperator>(operands).ToArray()) { }
		public CriteriaOperatorCollection Operands { get { return operands; } }
		public GroupOperatorType OperatorType { get { return type; } set { type = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() {
			GroupOperator g = new GroupOperator(type);
			foreach(CriteriaOperator op in operands) g.operands.Add(CloneOrNull(op));
			return g;
		}
		/// <summary>Null sides drop out; a group of the same type is extended instead of nested.</summary>
		public static CriteriaOperator Combine(GroupOperatorType type, CriteriaOperator left, CriteriaOperator right) {
			if(ReferenceEquals(left, null)) return right;
			if(ReferenceEquals(right, null)) return left;
			GroupOperator result = new GroupOperator(type);
			AddFlat(result, left);
			AddFlat(result, right);
			return result;
		}
		public static CriteriaOperator Combine(GroupOperatorType type, params CriteriaOperator[] operands) {
			CriteriaOperator result = null;
			if(operands != null) foreach(CriteriaOperator op in operands) result = Combine(type, result, op);
			return result;
		}
		static void AddFlat(GroupOperator target, CriteriaOperator op) {
			GroupOperator g = op as GroupOperator;
			if(!ReferenceEquals(g, null) && g.OperatorType == target.OperatorType) target.operands.AddRange(g.operands);
			else target.operands.Add(op);
		}
	}

	public class InOperator : CriteriaOperator {
		CriteriaOperator left;
		CriteriaOperatorCollection operands = new CriteriaOperatorCollection();
		public InOperator() { }
		public InOperator(CriteriaOperator leftOperand, params CriteriaOperator[] operands) {
			left = leftOperand;
			if(operands != null) this.operands.AddRange(operands);
		}
		public InOperator(string propertyName, ICollection values) {
			left = new OperandProperty(propertyName);
			foreach(object v in values) operands.Add(BinaryOperator.AsOperand(v));
		}
		public CriteriaOperator LeftOperand { get { return left; } set { left = value; } }
		public CriteriaOperatorCollection Operands { get { return operands; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() {
			InOperator r = new InOperator(CloneOrNull(left));
			foreach(CriteriaOperator op in operands) r.operands.Add(CloneOrNull(op));
			return r;
		}
	}

	public class BetweenOperator : CriteriaOperator {
		CriteriaOperator test, begin, end;
		public BetweenOperator() { }
		public BetweenOperator(CriteriaOperator test, CriteriaOperator begin, CriteriaOperator end) { this.test = test; this.begin = begin; this.end = end; }
		public BetweenOperator(string propertyName, object begin, object end) : this(new OperandProperty(propertyName), BinaryOperator.AsOperand(begin), BinaryOperator.AsOperand(end)) { }
		public CriteriaOperator TestExpression { get { return test; } set { test = value; } }
		public CriteriaOperator BeginExpression { get { return begin; } set { begin = value; } }
		public CriteriaOperator EndExpression { get { return end; } set { end = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() { return new BetweenOperator(CloneOrNull(test), CloneOrNull(begin), CloneOrNull(end)); }
	}

	public class FunctionOperator : CriteriaOperator {
		FunctionOperatorType type;
		CriteriaOperatorCollection operands = new CriteriaOperatorCollection();
		public FunctionOperator() { }
		public FunctionOperator(FunctionOperatorType type, params CriteriaOperator[] operands) {
			this.type = type;
			if(operands != null) this.operands.AddRange(operands);
		}
		public FunctionOperatorType OperatorType { get { return type; } set { type = value; } }
		public CriteriaOperatorCollection Operands { get { return operands; } }
		public override object Accept(ICriteriaVisitor visitor) { return visitor.Visit(this); }
		public override CriteriaOperator CloneOperator() {
			FunctionOperator r = new FunctionOperator(type);
			foreach(CriteriaOperator op in operands) r.operands.Add(CloneOrNull(op));
			return r;
		}
	}

	public class AggregateOperand : CriteriaOperator {
		OperandProperty collection;
		CriteriaOperator aggregated, condition;
		Aggregate type;
		public AggregateOperand() { }
		public AggregateOperand(OperandProperty collectionProperty, CriteriaOperator aggregatedExpression, Aggregate type, CriteriaOperator condition) {
			collection = collectionProperty; aggregated = aggregatedExpression; this.type = type; this.condition = condition;
		}
		public AggregateOperand(string collectionProperty, Aggregate type, CriteriaOperator condition) : this(new OperandProperty(collectionProperty), null, type, condition) { }
		public OperandProperty CollectionProperty { get { return collection; } set { collection = value; } }
		public CriteriaOperator AggregatedExpression { get { return aggregated; } set { aggregated = value; } }
		public Aggregate AggregateType { get { return type; } set { type = value; } }
		public CriteriaOperator Condition { get { return condition; } set { condition = value; } }
		public override object Accept(ICriteriaVisitor visitor) { return ((IClientCriteriaVisitor)visitor).Visit(this); }
		public override CriteriaOperator CloneOperator() {
			return new AggregateOperand((OperandProperty)CloneOrNull(collection), CloneOrNull(aggregated), type, CloneOrNull(condition));
		}
	}
	/// <summary>True when some element of the collection fits the condition.</summary>
	public class ContainsOperator : AggregateOperand {
		public ContainsOperator() : base(null, null, Aggregate.Exists, null) { }
		public ContainsOperator(OperandProperty collectionProperty, CriteriaOperator condition) : base(collectionProperty, null, Aggregate.Exists, condition) { }
		public ContainsOperator(string collectionProperty, CriteriaOperator condition) : this(new OperandProperty(collectionProperty), condition) { }
		public override CriteriaOperator CloneOperator() { return new ContainsOperator((OperandProperty)CloneOrNull(CollectionProperty), CloneOrNull(Condition)); }
	}

	/// <summary>Text form of criteria, as shown to the user and used for value equality.</summary>
	class CriteriaToStringVisitor : IClientCriteriaVisitor {
		public static string Format(CriteriaOperator op) {
			if(ReferenceEquals(op, null)) return string.Empty;
			return (string)op.Accept(new CriteriaToStringVisitor());
		}
		string P(CriteriaOperator op) { return ReferenceEquals(op, null) ? "null" : (string)op.Accept(this); }
		static readonly string[] binaryOps = { "=", "<>", ">", "<", "<=", ">=", "Like", "&", "|", "^", "/", "%", "*", "+", "-" };
		public object Visit(BetweenOperator o) { return P(o.TestExpression) + " Between(" + P(o.BeginExpression) + ", " + P(o.EndExpression) + ")"; }
		public object Visit(BinaryOperator o) { return P(o.LeftOperand) + " " + binaryOps[(int)o.OperatorType] + " " + P(o.RightOperand); }
		public object Visit(UnaryOperator o) {
			switch(o.OperatorType) {
				case UnaryOperatorType.IsNull: return P(o.Operand) + " Is Null";
				case UnaryOperatorType.Not: return "Not " + P(o.Operand);
				case UnaryOperatorType.Minus: return "-" + P(o.Operand);
				case UnaryOperatorType.Plus: return "+" + P(o.Operand);
				default: return "~" + P(o.Operand);
			}
		}
		public object Visit(InOperator o) {
			List<string> items = new List<string>();
			foreach(CriteriaOperator op in o.Operands) items.Add(P(op));
			return P(o.LeftOperand) + " In (" + string.Join(", ", items.ToArray()) + ")";
		}
		public object Visit(GroupOperator o) {
			List<string> items = new List<string>();
			foreach(CriteriaOperator op in o.Operands) {
				string s = P(op);
				items.Add(op is GroupOperator ? "(" + s + ")" : s);
			}
			return string.Join(o.OperatorType == GroupOperatorType.And ? " And " : " Or ", items.ToArray());
		}
		public object Visit(OperandValue o) {
			object v = o.Value;
			if(v == null) return "null";
			if(v is string) return "'" + ((string)v).Replace("'", "''") + "'";
			if(v is DateTime) return "#" + ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "#";
			if(v is bool) return (bool)v ? "True" : "False";
			IFormattable f = v as IFormattable;
			return f != null ? f.ToString(null, CultureInfo.InvariantCulture) : v.ToString();
		}
		public object Visit(FunctionOperator o) {
			List<string> items = new List<string>();
			foreach(CriteriaOperator op in o.Operands) items.Add(P(op));
			return o.OperatorType.ToString() + "(" + string.Join(", ", items.ToArray()) + ")";
		}
		public object Visit(OperandProperty o) { return "[" + o.PropertyName + "]"; }
		public object Visit(AggregateOperand o) {
			string head = ReferenceEquals(o.CollectionProperty, null) ? "" : P(o.CollectionProperty);
			string cond = ReferenceEquals(o.Condition, null) ? "" : P(o.Condition);
			string expr = ReferenceEquals(o.AggregatedExpression, null) ? "" : P(o.AggregatedExpression);
			return head + "[" + cond + "]." + o.AggregateType.ToString() + "(" + expr + ")";
		}
	}

	/// <summary>
	/// Reads the text form back: [Property], 'text', numbers, #date#, ?, null, True/False, the
	/// comparison operators, Like, Is Null, In (...), Not, And, Or and parentheses.
	/// </summary>
	class CriteriaParser {
		readonly string text; int pos; readonly object[] parameters; int paramIndex;
		CriteriaParser(string text, object[] parameters) { this.text = text ?? string.Empty; this.parameters = parameters ?? new object[0]; }
		/// <summary>
		/// Only part of the text that the library's CriteriaOperator.Parse reads is accepted here.
		/// Arithmetic, Between, function calls such as Len([Name]) and aggregates such as
		/// [Items][...].Exists() throw FormatException in this stub. For example, "[A] Between(1,
		/// 2)" stops after [A] and then fails on the leftover text. That applies even to the
		/// Between and aggregate forms that CriteriaToStringVisitor writes, so those forms cannot
		/// be read back.
		/// </summary>
		public static CriteriaOperator Parse(string text, object[] parameters) {
			if(text == null || text.Trim().Length == 0) return null;
			CriteriaParser p = new CriteriaParser(text, parameters);
			CriteriaOperator result = p.ParseOr();
			p.SkipSpaces();
			if(p.pos < p.text.Length) throw new FormatException("Unexpected text at " + p.pos + ": " + text);
			return result;
		}
		void SkipSpaces() { while(pos < text.Length && char.IsWhiteSpace(text[pos])) pos++; }
		bool Keyword(string word) {
			SkipSpaces();
			if(string.Compare(text, pos, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
			int end = pos + word.Length;
			if(char.IsLetter(word[word.Length - 1]) && end < text.Length && (char.IsLetterOrDigit(text[end]) || text[end] == '_')) return false;
			pos = end;
			return true;
		}
		CriteriaOperator ParseOr() {
			CriteriaOperator left = ParseAnd();
			while(Keyword("Or") || Keyword("||")) left = GroupOperator.Combine(GroupOperatorType.Or, left, ParseAnd());
			return left;
		}
		CriteriaOperator ParseAnd() {
			CriteriaOperator left = ParseNot();
			while(Keyword("And") || Keyword("&&")) left = GroupOperator.Combine(GroupOperatorType.And, left, ParseNot());
			return left;
		}
		CriteriaOperator ParseNot() {
			if(Keyword("Not") || Keyword("!")) return new UnaryOperator(UnaryOperatorType.Not, ParseNot());
			return ParseComparison();
		}
		CriteriaOperator ParseComparison() {
			CriteriaOperator left = ParsePrimary();
			if(Keyword("Is")) {
				bool not = Keyword("Not");
				if(!Keyword("Null")) throw new FormatException("Null expected: " + text);
				CriteriaOperator isNull = new UnaryOperator(UnaryOperatorType.IsNull, left);
				return not ? (CriteriaOperator)new UnaryOperator(UnaryOperatorType.Not, isNull) : isNull;
			}
			if(Keyword("Like")) return new BinaryOperator(left, ParsePrimary(), BinaryOperatorType.Like);
			if(Keyword("In")) {
				InOperator result = new InOperator(left);
				if(!Keyword("(")) throw new FormatException("( expected: " + text);
				do { result.Operands.Add(ParsePrimary()); } while(Keyword(","));
				if(!Keyword(")")) throw new FormatException(") expected: " + text);
				return result;
			}
			string[] ops = { "<>", "!=", "<=", ">=", "==", "=", "<", ">" };
			BinaryOperatorType[] types = { BinaryOperatorType.NotEqual, BinaryOperatorType.NotEqual, BinaryOperatorType.LessOrEqual, BinaryOperatorType.GreaterOrEqual, BinaryOperatorType.Equal, BinaryOperatorType.Equal, BinaryOperatorType.Less, BinaryOperatorType.Greater };
			for(int i = 0; i < ops.Length; i++)
				if(Keyword(ops[i])) return new BinaryOperator(left, ParsePrimary(), types[i]);
			return left;
		}
		CriteriaOperator ParsePrimary() {
			SkipSpaces();
			if(pos >= text.Length) throw new FormatException("Unexpected end: " + text);
			char c = text[pos];
			if(c == '(') { pos++; CriteriaOperator inner = ParseOr(); if(!Keyword(")")) throw new FormatException(") expected: " + text); return inner; }
			if(c == '[') {
				int end = text.IndexOf(']', pos);
				if(end < 0) throw new FormatException("] expected: " + text);
				string name = text.Substring(pos + 1, end - pos - 1);
				pos = end + 1;
				return new OperandProperty(name);
			}
			if(c == '\'') {
				StringBuilder sb = new StringBuilder();
				pos++;
				while(pos < text.Length) {
					if(text[pos] == '\'') {
						if(pos + 1 < text.Length && text[pos + 1] == '\'') { sb.Append('\''); pos += 2; continue; }
						break;
					}
					sb.Append(text[pos++]);
				}
				pos++;
				return new OperandValue(sb.ToString());
			}
			if(c == '#') {
				int end = text.IndexOf('#', pos + 1);
				string s = text.Substring(pos + 1, end - pos - 1);
				pos = end + 1;
				return new OperandValue(DateTime.Parse(s, CultureInfo.InvariantCulture));
			}
			if(c == '?') { pos++; return new OperandValue(paramIndex < parameters.Length ? parameters[paramIndex++] : null); }
			if(char.IsDigit(c) || c == '-' || c == '.') {
				int start = pos;
				pos++;
				while(pos < text.Length && (char.IsDigit(text[pos]) || text[pos] == '.')) pos++;
				string num = text.Substring(start, pos - start);
				if(num.IndexOf('.') >= 0) return new OperandValue(double.Parse(num, CultureInfo.InvariantCulture));
				long l = long.Parse(num, CultureInfo.InvariantCulture);
				return new OperandValue(l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : l);
			}
			if(Keyword("null")) return new OperandValue(null);
			if(Keyword("True")) return new OperandValue(true);
			if(Keyword("False")) return new OperandValue(false);
			int s0 = pos;
			while(pos < text.Length && (char.IsLetterOrDigit(text[pos]) || text[pos] == '_' || text[pos] == '.' || text[pos] == '^')) pos++;
			if(pos == s0) throw new FormatException("Unexpected character at " + pos + ": " + text);
			return new OperandProperty(text.Substring(s0, pos - s0));
		}
	}
}

namespace DevExpress.Data.Filtering.Exceptions {
	[Serializable]
	public class InvalidPropertyPathException : Exception {
		public InvalidPropertyPathException(string message) : base(message) { }
	}
	public enum CriteriaParameterType { Value, Property }
}
