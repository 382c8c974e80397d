/*
 * Describes the columns of an XPView. Each ViewProperty holds a name, a criteria expression, a
 * sort direction, and group and fetch flags, and the collection links each added property to the
 * view. Changing a name, expression or fetch flag, or adding or removing a property, calls the
 * view's ClearProps; changing sorting or grouping does not.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Collections;
using System.ComponentModel.Design;

using DevExpress.Data.Filtering;

namespace DevExpress.Xpo {
	using DevExpress.Xpo.Helpers;
	using DevExpress.Data.Helpers;

	[
	TypeConverter(typeof(ViewPropertyConverter))
	]
	public class ViewProperty {
		string name;
		SortDirection sorting;
		CriteriaOperator property;
		bool group;
		bool fetch;
		XPView owner;
		internal void SetOwner(XPView owner) {
			this.owner = owner;
		}
		/// <summary>
		/// Without an owner, a change affects nothing else.
		/// </summary>
		void ResetView() {
			if(owner != null) owner.ClearProps();
		}
		public string Name {
			get{ return name;}
			set { 
				name = value;
				ResetView();
			}
		}
		[DefaultValue(SortDirection.None)]
		public SortDirection Sorting {
			get{ return sorting;}
			set { 
				sorting = value;
			}
		}
		[TypeConverter("DevExpress.Xpo.Design.CriteriaConverter, DevExpress.Xpo.v6.3.Design")]
		public CriteriaOperator Property {
			get{ return property;}
			set { 
				property = value;
				ResetView();
			}
		}
		[DefaultValue(false)]
		public bool Group {
			get{ return group;}
			set { 
				group = value;
			}
		}
		[DefaultValue(true)]
		public bool Fetch {
			get{ return fetch;}
			set { 
				fetch = value;
				ResetView();
			}
		}
		/// <summary>
		/// Defaults match the DefaultValue attributes: no sorting, fetch on, no grouping, and an
		/// empty name.
		/// </summary>
		public ViewProperty() {
			sorting = SortDirection.None;
			fetch = true;
			name = string.Empty;
		}
		/// <summary>
		/// Sets fields directly, so no view is cleared. The string overload first parses its
		/// expression text with CriteriaOperator.Parse.
		/// </summary>
		public ViewProperty(string name, SortDirection sorting, CriteriaOperator property, bool group, bool fetch) {
			this.name = name;
			this.sorting = sorting;
			this.property = property;
			this.group = group;
			this.fetch = fetch;
		}
		public ViewProperty(string name, SortDirection sorting, string property, bool group, bool fetch): 
					this(name, sorting, CriteriaOperator.Parse(property), group, fetch) {
		}
	}
	[ListBindable(BindableSupport.No)]
	public sealed class ViewPropertiesCollection : System.Collections.CollectionBase {
		XPView owner = null;
		public ViewPropertiesCollection(XPView owner) {
			this.owner = owner;
		}
		public void Add(ViewProperty viewProperty) {
			List.Add(viewProperty);
		}
		public void AddRange(ViewProperty[] viewProperties) {
			foreach(ViewProperty viewProperty in viewProperties)
				Add(viewProperty);
		}
		public void Add(ViewPropertiesCollection viewProperties) {
			foreach(ViewProperty viewProperty in viewProperties)
				Add(viewProperty);
		}
		/// <summary>
		/// Runs after every insert, including those from AddRange and from merging another
		/// collection, so each added property gets this view as owner.
		/// </summary>
		protected override void OnInsertComplete(int index, object value) {
			((ViewProperty)value).SetOwner(owner);
			if(owner != null) owner.ClearProps();
		}
		/// <summary>
		/// Detaches the removed property so its later changes no longer clear this view.
		/// </summary>
		protected override void OnRemoveComplete(int index, object value) {
			((ViewProperty)value).SetOwner(null);
			if(owner != null) owner.ClearProps();
		}
		public ViewProperty this[int index] {
			get {
				return (ViewProperty)List[index];
			}
		}
		/// <summary>
		/// Linear search comparing each Property with Object.Equals. Returns the first match, or
		/// null.
		/// </summary>
		public ViewProperty this[CriteriaOperator expression] {
			get {
				foreach(ViewProperty viewProperty in this) 
					if(Object.Equals(expression, viewProperty.Property))
						return viewProperty;
			return null;
			}
		}
	}
}
