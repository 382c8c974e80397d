// Stand-in for XPO's query generation (BaseQueryGenerator, object select and delete generators, criterion expander); own code written from the callers in DevExpress.Xpo/src (InsertQueryGenerator, UpdateQueryGenerator, SubSelectQueryGenerator).
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Exceptions;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Generators {
	/// <summary>Where a property path ends: a column of a joined node.</summary>
	public class PropertyAlias {
		public readonly JoinNode Node;
		public readonly string MappingField;
		public readonly XPMemberInfo Member;
		public PropertyAlias(JoinNode node, string mappingField, XPMemberInfo member) { Node = node; MappingField = mappingField; Member = member; }
	}
	/// <summary>A property already resolved to a node of an outer query.</summary>
	public class JoinOperandProperty : OperandProperty {
		public readonly PropertyAlias Alias;
		public JoinOperandProperty(string propertyName, PropertyAlias alias) : base(propertyName) { Alias = alias; }
		public override CriteriaOperator CloneOperator() { return new JoinOperandProperty(PropertyName, Alias); }
	}

	/// <summary>
	/// Builds one statement for a class: the root node is the class's table, property paths become
	/// left joins through references (and inner joins to the other tables of an inheritance chain),
	/// values become batch parameters and aggregates over collections become sub-selects.
	/// </summary>
	public abstract class BaseQueryGenerator {
		XPClassInfo classInfo;
		readonly BatchWideDataHolder batchWideData;
		readonly CollectionCriteriaPatcher collectionCriteriaPatcher;
		BaseStatement root;
		int nextAlias;
		Dictionary<string, JoinNode> joins;
		protected BaseQueryGenerator(XPClassInfo classInfo, BatchWideDataHolder batchWideData) : this(classInfo, batchWideData, null) { }
		protected BaseQueryGenerator(XPClassInfo classInfo, BatchWideDataHolder batchWideData, CollectionCriteriaPatcher collectionCriteriaPatcher) {
			this.classInfo = classInfo;
			this.batchWideData = batchWideData ?? new BatchWideDataHolder(classInfo.Dictionary);
			this.collectionCriteriaPatcher = collectionCriteriaPatcher;
		}
		public XPClassInfo ClassInfo { get { return classInfo; } set { classInfo = value; } }
		public BaseStatement Root { get { return root; } }
		public BatchWideDataHolder BatchWideData { get { return batchWideData; } }
		protected CollectionCriteriaPatcher CollectionCriteriaPatcher { get { return collectionCriteriaPatcher; } }
		protected virtual void InitData() {
			joins = new Dictionary<string, JoinNode>();
			root = CreateRootStatement(new DBTable(ClassInfo.TableName), GetNextNodeAlias());
		}
		protected abstract void InternalGenerateSql(CriteriaOperator criteria);
		protected abstract BaseStatement CreateRootStatement(DBTable table, string alias);
		public BaseStatement GenerateSql(CriteriaOperator criteria) {
			InitData();
			InternalGenerateSql(criteria);
			return root;
		}
		protected void BuildAssociationTree(CriteriaOperator criteria) {
			CriteriaOperator condition = ToQuery(criteria);
			root.Condition = ReferenceEquals(root.Condition, null) ? condition : GroupOperator.Combine(GroupOperatorType.And, root.Condition, condition);
		}
		protected CriteriaOperator PatchCriteria(CriteriaOperator criteria) {
			return collectionCriteriaPatcher == null ? criteria : collectionCriteriaPatcher.PatchCriteria(ClassInfo, criteria);
		}
		protected OperandValue GetConstParameter(object value) { return batchWideData.GetParameter(value); }
		/// <summary>Every member here maps to one column, so no member list is returned.</summary>
		protected ArrayList GetMembers(XPMemberInfo member, out string prefix) { prefix = string.Empty; return null; }
		/// <summary>A property becomes its PropertyAlias, anything else its query form.</summary>
		protected object Process(CriteriaOperator criteria) {
			OperandProperty property = criteria as OperandProperty;
			if(!ReferenceEquals(property, null)) return GetPropertyNode(property, JoinType.LeftOuter);
			return ToQuery(criteria);
		}
		protected CriteriaOperator ToQuery(CriteriaOperator criteria) {
			if(ReferenceEquals(criteria, null)) return null;
			return (CriteriaOperator)criteria.Accept(new QueryConverter(this));
		}
		protected internal virtual string GetNextNodeAlias() { return "N" + (nextAlias++).ToString(System.Globalization.CultureInfo.InvariantCulture); }

		protected internal virtual PropertyAlias GetPropertyNode(OperandProperty property, JoinType type) {
			JoinOperandProperty jop = property as JoinOperandProperty;
			if(!ReferenceEquals(jop, null)) return jop.Alias;
			string path = property.PropertyName;
			if(path.StartsWith("^.")) throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", ClassInfo.FullName, path));
			string[] parts = path.Split('.');
			XPClassInfo current = ClassInfo;
			JoinNode node = root;
			string prefix = string.Empty;
			for(int i = 0; i < parts.Length; i++) {
				XPMemberInfo member = current.FindMember(parts[i]);
				if(member == null || (!member.IsPersistent && !(i == parts.Length - 1 && EvaluatorProperty.GetIsThisProperty(parts[i]))))
					throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", ClassInfo.FullName, path));
				JoinNode tableNode = GetTableNode(node, current, member, prefix);
				if(i == parts.Length - 1) return new PropertyAlias(tableNode, member.MappingField, member);
				XPClassInfo refClass = member.ReferenceType;
				if(refClass == null) throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", ClassInfo.FullName, path));
				string key = prefix + member.Name;
				JoinNode refNode;
				if(!joins.TryGetValue(key, out refNode)) {
					refNode = new JoinNode(new DBTable(refClass.TableName), GetNextNodeAlias(), JoinType.LeftOuter);
					refNode.Condition = new BinaryOperator(new QueryOperand(refNode.GetColumn(refClass.KeyProperty.MappingField), refNode.Alias),
						new QueryOperand(tableNode.GetColumn(member.MappingField), tableNode.Alias), BinaryOperatorType.Equal);
					tableNode.SubNodes.Add(refNode);
					joins.Add(key, refNode);
				}
				node = refNode;
				current = refClass;
				prefix = key + ".";
			}
			throw new InvalidPropertyPathException(path);
		}
		/// <summary>The node of the table holding member for an object of nodeClass (joined on the key when it is another table of the chain).</summary>
		JoinNode GetTableNode(JoinNode node, XPClassInfo nodeClass, XPMemberInfo member, string prefix) {
			if(member.IsKey || member.IsMappingClass(nodeClass)) return node;
			XPClassInfo memberTable = member.Owner.IsPersistent ? member.Owner.TableClass : nodeClass.IdClass.TableClass;
			string key = prefix + "#" + memberTable.TableName;
			JoinNode tableNode;
			if(!joins.TryGetValue(key, out tableNode)) {
				string keyField = nodeClass.KeyProperty.MappingField;
				tableNode = new JoinNode(new DBTable(memberTable.TableName), GetNextNodeAlias(), JoinType.LeftOuter);
				tableNode.Condition = new BinaryOperator(new QueryOperand(tableNode.GetColumn(keyField), tableNode.Alias), new QueryOperand(node.GetColumn(keyField), node.Alias), BinaryOperatorType.Equal);
				node.SubNodes.Add(tableNode);
				joins.Add(key, tableNode);
			}
			return tableNode;
		}
		internal CollectionCriteriaPatcher Patcher { get { return collectionCriteriaPatcher; } }

		/// <summary>Criteria to query criteria: properties to columns, values to parameters, aggregates to sub-selects.</summary>
		class QueryConverter : IClientCriteriaVisitor, IQueryCriteriaVisitor {
			readonly BaseQueryGenerator gen;
			public QueryConverter(BaseQueryGenerator gen) { this.gen = gen; }
			CriteriaOperator P(CriteriaOperator op) { return ReferenceEquals(op, null) ? null : (CriteriaOperator)op.Accept(this); }
			public object Visit(OperandProperty theOperand) {
				PropertyAlias alias = gen.GetPropertyNode(theOperand, JoinType.LeftOuter);
				return new QueryOperand(alias.Node.GetColumn(alias.MappingField), alias.Node.Alias);
			}
			public object Visit(AggregateOperand theOperand) {
				string collectionName = theOperand.CollectionProperty.PropertyName;
				XPMemberInfo collection = gen.ClassInfo.FindMember(collectionName);
				if(collection == null || !collection.IsAssociationList)
					throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", gen.ClassInfo.FullName, collectionName));
				string ownerSide = collection.IsManyToMany ? "!" : collection.GetAssociatedMember().Name;
				CriteriaOperator link = new BinaryOperator(new OperandProperty(ownerSide), new OperandProperty("^." + gen.ClassInfo.KeyProperty.Name), BinaryOperatorType.Equal);
				CriteriaOperator condition = GroupOperator.Combine(GroupOperatorType.And, link, theOperand.Condition);
				SubSelectQueryGenerator sub = collection.IsManyToMany
					? new ManySubSelectQueryGenerator(collection, gen, gen.BatchWideData, collectionName, theOperand.AggregatedExpression, theOperand.AggregateType, gen.Patcher)
					: new SubSelectQueryGenerator(gen, gen.BatchWideData, collectionName, collection.CollectionElementType, theOperand.AggregatedExpression, theOperand.AggregateType, gen.Patcher);
				BaseStatement statement = sub.GenerateSelect(condition);
				CriteriaOperator aggregated = statement.Operands.Count > 0 ? statement.Operands[0] : null;
				return new QuerySubQueryContainer(statement, aggregated, theOperand.AggregateType);
			}
			public object Visit(BetweenOperator o) { return new BetweenOperator(P(o.TestExpression), P(o.BeginExpression), P(o.EndExpression)); }
			public object Visit(BinaryOperator o) { return new BinaryOperator(P(o.LeftOperand), P(o.RightOperand), o.OperatorType); }
			public object Visit(UnaryOperator o) { return new UnaryOperator(o.OperatorType, P(o.Operand)); }
			public object Visit(InOperator o) {
				InOperator r = new InOperator(P(o.LeftOperand));
				foreach(CriteriaOperator op in o.Operands) r.Operands.Add(P(op));
				return r;
			}
			public object Visit(GroupOperator o) {
				GroupOperator r = new GroupOperator(o.OperatorType);
				foreach(CriteriaOperator op in o.Operands) if(!ReferenceEquals(op, null)) r.Operands.Add(P(op));
				return r;
			}
			public object Visit(OperandValue o) {
				if(o is ParameterValue) return o;
				return gen.GetConstParameter(o.Value);
			}
			public object Visit(FunctionOperator o) {
				FunctionOperator r = new FunctionOperator(o.OperatorType);
				foreach(CriteriaOperator op in o.Operands) r.Operands.Add(P(op));
				return r;
			}
			public object Visit(QueryOperand theOperand) { return theOperand; }
			public object Visit(QuerySubQueryContainer theOperand) { return theOperand; }
		}
	}

	/// <summary>The select that loads objects of a class: key first, then every other persistent member.</summary>
	public class ObjectSelectGenerator : BaseQueryGenerator {
		readonly SortingCollection sorting;
		readonly int top;
		readonly List<XPMemberInfo> loadedMembers = new List<XPMemberInfo>();
		public ObjectSelectGenerator(XPClassInfo classInfo, BatchWideDataHolder batchWideData, CollectionCriteriaPatcher patcher, SortingCollection sorting, int top)
			: base(classInfo, batchWideData, patcher) {
			this.sorting = sorting; this.top = top;
		}
		public IList<XPMemberInfo> LoadedMembers { get { return loadedMembers; } }
		protected new SelectStatement Root { get { return (SelectStatement)base.Root; } }
		public static List<XPMemberInfo> GetLoadedMembers(XPClassInfo classInfo) {
			List<XPMemberInfo> members = new List<XPMemberInfo>();
			members.Add(classInfo.KeyProperty);
			foreach(XPMemberInfo m in classInfo.PersistentProperties) if(!m.IsKey) members.Add(m);
			return members;
		}
		protected override void InternalGenerateSql(CriteriaOperator criteria) {
			BuildAssociationTree(PatchCriteria(criteria));
			loadedMembers.AddRange(GetLoadedMembers(ClassInfo));
			foreach(XPMemberInfo m in loadedMembers) {
				PropertyAlias alias = GetPropertyNode(new OperandProperty(m.Name), JoinType.LeftOuter);
				Root.Operands.Add(new QueryOperand(alias.Node.GetColumn(alias.MappingField), alias.Node.Alias));
			}
			if(sorting != null)
				foreach(SortProperty sort in sorting)
					Root.SortProperties.Add(new SortingColumn(ToQuery(new OperandProperty(sort.PropertyName)), sort.Direction));
			Root.TopSelectedRecords = top;
		}
		public SelectStatement GenerateSelect(CriteriaOperator criteria) { return (SelectStatement)GenerateSql(criteria); }
		protected override BaseStatement CreateRootStatement(DBTable table, string alias) { return new SelectStatement(table, alias); }
	}

	/// <summary>Removes an object's rows, one DELETE per table of its chain (derived tables first).</summary>
	public class DeleteQueryGenerator : BaseObjectQueryGenerator {
		DeleteQueryGenerator(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject) : base(dictionary, batchWideData, theObject) { }
		protected override void InternalGenerateSql(CriteriaOperator criteria) { BuildAssociationTree(criteria); }
		protected override BaseStatement CreateRootStatement(DBTable table, string alias) { return new DeleteStatement(table, alias); }
		public static ArrayList GenerateDelete(XPDictionary dictionary, BatchWideDataHolder batchWideData, object theObject) {
			DeleteQueryGenerator gen = new DeleteQueryGenerator(dictionary, batchWideData, theObject);
			return gen.GenerateSql(BuildKeyCriteria(dictionary, theObject), new MemberInfoCollection(gen.ClassInfo), false);
		}
	}
}

namespace DevExpress.Xpo.Helpers {
	/// <summary>
	/// Base of criteria visitors that know the class each nesting level refers to
	/// (UpLevelsClassInfos[0] is the innermost).
	/// </summary>
	public abstract class StronglyTypedCriteriaVisitorBase : IClientCriteriaVisitor {
		readonly XPClassInfo[] upLevels;
		protected StronglyTypedCriteriaVisitorBase(XPClassInfo[] upLevelsClassInfo) { upLevels = upLevelsClassInfo; }
		public XPClassInfo[] UpLevelsClassInfos { get { return upLevels; } }
		/// <summary>The levels inside an aggregate over the collection property.</summary>
		protected XPClassInfo[] GetUpLevels(OperandProperty collectionProperty) {
			EvaluatorProperty prop = EvaluatorProperty.Create(collectionProperty);
			XPClassInfo start = upLevels[prop.UpDepth];
			MemberInfoCollection path = new MemberInfoCollection(start, prop.PropertyPath);
			XPClassInfo element = path[path.Count - 1].CollectionElementType;
			XPClassInfo[] result = new XPClassInfo[upLevels.Length - prop.UpDepth + 1];
			result[0] = element;
			Array.Copy(upLevels, prop.UpDepth, result, 1, upLevels.Length - prop.UpDepth);
			return result;
		}
		protected abstract object Visit(OperandProperty theOperand);
		protected abstract object Visit(AggregateOperand theOperand);
		protected abstract object Visit(BetweenOperator theOperator);
		protected abstract object Visit(BinaryOperator theOperator);
		protected abstract object Visit(UnaryOperator theOperator);
		protected abstract object Visit(InOperator theOperator);
		protected abstract object Visit(GroupOperator theOperator);
		protected abstract object Visit(OperandValue theOperand);
		protected abstract object Visit(FunctionOperator theOperator);
		object IClientCriteriaVisitor.Visit(OperandProperty theOperand) { return Visit(theOperand); }
		object IClientCriteriaVisitor.Visit(AggregateOperand theOperand) { return Visit(theOperand); }
		object ICriteriaVisitor.Visit(BetweenOperator theOperator) { return Visit(theOperator); }
		object ICriteriaVisitor.Visit(BinaryOperator theOperator) { return Visit(theOperator); }
		object ICriteriaVisitor.Visit(UnaryOperator theOperator) { return Visit(theOperator); }
		object ICriteriaVisitor.Visit(InOperator theOperator) { return Visit(theOperator); }
		object ICriteriaVisitor.Visit(GroupOperator theOperator) { return Visit(theOperator); }
		object ICriteriaVisitor.Visit(OperandValue theOperand) { return Visit(theOperand); }
		object ICriteriaVisitor.Visit(FunctionOperator theOperator) { return Visit(theOperator); }
	}

	/// <summary>
	/// Decides which parts of a criteria the database can judge: a path through a member that is not
	/// stored is left for evaluation in memory.
	/// </summary>
	public class PersistentCriterionExpander : UnknownCriteriaEleminatorBase {
		PersistentCriterionExpander(XPClassInfo[] upLevels) : base(upLevels) { }
		protected override ExpandedCriteriaHolder ProcessInContext(XPClassInfo[] upLevels, CriteriaOperator operand) {
			return new PersistentCriterionExpander(upLevels).Process(operand);
		}
		protected override object Visit(OperandProperty theOperand) {
			EvaluatorProperty prop = EvaluatorProperty.Create(theOperand);
			if(prop.UpDepth >= UpLevelsClassInfos.Length) return ExpandedCriteriaHolder.Indeterminate(theOperand);
			try {
				MemberInfoCollection path = new MemberInfoCollection(UpLevelsClassInfos[prop.UpDepth], prop.PropertyPath);
				for(int i = 0; i < path.Count; i++) {
					bool last = i == path.Count - 1;
					if(!path[i].IsPersistent && !(last && path[i].IsAssociationList)) return ExpandedCriteriaHolder.Indeterminate(theOperand);
				}
			} catch(InvalidPropertyPathException) {
				return ExpandedCriteriaHolder.Indeterminate(theOperand);
			}
			return new ExpandedCriteriaHolder(theOperand.CloneOperator());
		}
		protected override object Visit(OperandValue theOperand) { return new ExpandedCriteriaHolder(theOperand.CloneOperator()); }
		public static ExpandedCriteriaHolder Expand(Session session, XPClassInfo classInfo, CriteriaOperator criteria) {
			return new PersistentCriterionExpander(new XPClassInfo[] { classInfo }).Process(criteria);
		}
	}
}
