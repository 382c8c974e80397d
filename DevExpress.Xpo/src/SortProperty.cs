/*
 * Describes one sort key, a property name with a direction, and a list of such keys tied to an
 * ITypedList owner. The nested converter lets design-time serialization rebuild a SortProperty
 * through its (string, SortingDirection) constructor. SortingCollection sets its own owner on
 * properties added through its Add methods or inserted through the IList interface. Properties
 * passed to its constructor go straight into InnerList, so they keep whatever owner they had.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using DevExpress.Xpo.DB;
using DevExpress.Xpo;
using System.Globalization;
using System.Reflection;

namespace DevExpress.Xpo {
    [TypeConverter(typeof(SortProperty.SortPropertyConverter))]
    public sealed class SortProperty {
        internal class SortPropertyConverter : TypeConverter {
            public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
                // Declaring InstanceDescriptor support tells design-time serializers they can emit
                // a constructor call for this type.
                if(destinationType == typeof(InstanceDescriptor))
                    return true;
                return base.CanConvertTo(context, destinationType);
            }
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object val, Type destinationType) {
                if(destinationType == typeof(InstanceDescriptor) && val is SortProperty) {
                    ConstructorInfo constructor = typeof(SortProperty).GetConstructor(new Type[] { typeof(string), typeof(SortingDirection) });
                    // If the constructor lookup fails, conversion falls back to the base
                    // TypeConverter.
                    if(constructor != null)
                        return new InstanceDescriptor(constructor, new object[] { ((SortProperty)val).PropertyName, ((SortProperty)val).Direction });
                }
                return base.ConvertTo(context, culture, val, destinationType);
            }
        }
        string propertyName;
        SortingDirection direction;
        /// <summary>
        /// Assigned by SortingCollection and by the ITypedList constructor; the public Owner
        /// property only reads it.
        /// </summary>
        internal ITypedList owner;
        [Browsable(false)]
        public ITypedList Owner { get { return owner; } }
        [Editor("DevExpress.Xpo.Design.CollectionPropertyNameEditor, DevExpress.Xpo.v6.3.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")]
        [DefaultValue("")]
        public string PropertyName {
            get { return propertyName; }
            set {
                propertyName = value;
            }
        }
        [DefaultValue(SortingDirection.Ascending)]
        public SortingDirection Direction {
            get { return direction; }
            set { direction = value; }
        }
        public SortProperty(string propertyName, SortingDirection direction) {
            this.propertyName = propertyName;
            this.direction = direction;
        }
        /// <summary>
        /// The defaults, an empty name and Ascending, match the DefaultValue attributes, so a
        /// designer treats them as unchanged.
        /// </summary>
        public SortProperty() : this(string.Empty, SortingDirection.Ascending) { }
        public SortProperty(ITypedList owner) : this() {
            this.owner = owner;
        }
    }
    [ListBindable(BindableSupport.No)]
    public sealed class SortingCollection : System.Collections.CollectionBase {
        /// <summary>
        /// Stays null after the parameterless constructor, and then every added property gets a
        /// null owner.
        /// </summary>
        private ITypedList owner;
        public SortingCollection() : base() { }
        public SortingCollection(ITypedList owner, params SortProperty[] sortProperties) : this() {
            this.owner = owner;
            this.InnerList.AddRange(sortProperties);
        }
        public void Add(SortProperty sortProperty) {
            // The owner is overwritten, even with null, which replaces any owner the property had
            // before.
            sortProperty.owner = owner;
            InnerList.Add(sortProperty);
        }
        public void AddRange(SortProperty[] sortProperties) {
            foreach(SortProperty sortProperty in sortProperties)
                Add(sortProperty);
        }
        public void Add(SortingCollection sortProperties) {
            foreach(SortProperty sortProperty in sortProperties)
                Add(sortProperty);
        }
        /// <summary>
        /// Runs for inserts made through the IList interface, such as List.Add or Insert, so those
        /// properties get this collection's owner too.
        /// </summary>
        protected override void OnInsertComplete(int index, object value) {
            ((SortProperty)value).owner = owner;
        }
        public SortProperty this[int index] { get { return (SortProperty)List[index]; } }
    }
}
