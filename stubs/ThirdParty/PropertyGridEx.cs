// Replacement for the third-party library PropertyGridEx, written for this project from its callers
// (007_cyleza/src/Form_ObjProp.vb, Form_ObjProp.designer.vb, ObjectRows.vb): a PropertyGrid that lists a collection of
// custom rows. Only the members those files use.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PropertyGridEx
{
    public class PropertyGridEx : PropertyGrid
    {
        bool showCustomProperties;

        public PropertyGridEx()
        {
            var labels = FindAll<Label>(this).ToList();
            ToolStrip = FindAll<ToolStrip>(this).FirstOrDefault() ?? new ToolStrip();
            DocCommentTitle = labels.FirstOrDefault(l => l.Font.Bold) ?? labels.FirstOrDefault() ?? new Label();
            DocCommentDescription = labels.FirstOrDefault(l => l != DocCommentTitle) ?? new Label();
        }

        static IEnumerable<T> FindAll<T>(Control parent) where T : Control =>
            parent.Controls.Cast<Control>().SelectMany(c => (c is T t ? new[] { t } : new T[0]).Concat(FindAll<T>(c)));

        /// <summary>The rows shown while ShowCustomProperties is set.</summary>
        public CustomPropertyCollection Item { get; } = new CustomPropertyCollection();

        public bool ShowCustomProperties
        {
            get => showCustomProperties;
            set { showCustomProperties = value; if (value) SelectedObject = new CustomPropertyBag(Item); }
        }

        /// <summary>The help pane's title and description labels, and the grid's own tool bar.</summary>
        public Label DocCommentTitle { get; }
        public Label DocCommentDescription { get; }
        public Image DocCommentImage { get; set; }
        public ToolStrip ToolStrip { get; }

        /// <summary>Rebuilds the rows from the current contents of Item.</summary>
        public override void Refresh()
        {
            if (showCustomProperties) SelectedObject = new CustomPropertyBag(Item);
            base.Refresh();
        }
    }

    public class CustomPropertyCollection : List<CustomProperty>
    {
        public int Add(string name, object value, bool isReadOnly, string category, string description, bool visible)
        {
            Add(new CustomProperty(name, value, isReadOnly, category, description, visible));
            return Count - 1;
        }
    }

    public class CustomProperty
    {
        public CustomProperty(string name, object value, bool isReadOnly, string category, string description, bool visible)
        {
            Name = name; Value = value; IsReadOnly = isReadOnly; Category = category; Description = description; Visible = visible;
        }

        public string Name { get; set; }
        public object Value { get; set; }
        public bool IsReadOnly { get; set; }
        public string Category { get; set; }
        public string Description { get; set; }
        public bool Visible { get; set; }

        /// <summary>
        /// One grid row. The editor and converter follow the runtime type of the value; an edit writes the value back.
        /// </summary>
        public class CustomPropertyDescriptor : PropertyDescriptor
        {
            public CustomPropertyDescriptor(CustomProperty property)
                : base(property.Name, new Attribute[] { new CategoryAttribute(property.Category), new DescriptionAttribute(property.Description),
                    new ReadOnlyAttribute(property.IsReadOnly), new BrowsableAttribute(property.Visible) })
            {
                CustomProperty = property;
            }

            public CustomProperty CustomProperty { get; }
            public override Type ComponentType => typeof(CustomPropertyBag);
            public override bool IsReadOnly => CustomProperty.IsReadOnly;
            public override Type PropertyType => CustomProperty.Value?.GetType() ?? typeof(object);
            public override bool CanResetValue(object component) => false;
            public override void ResetValue(object component) { }
            public override bool ShouldSerializeValue(object component) => false;
            public override object GetValue(object component) => CustomProperty.Value;

            public override void SetValue(object component, object value)
            {
                CustomProperty.Value = value;
                OnValueChanged(component, EventArgs.Empty);
            }
        }
    }

    /// <summary>The object the grid shows: its properties are the visible rows, in the order they were added.</summary>
    class CustomPropertyBag : ICustomTypeDescriptor
    {
        readonly List<CustomProperty> items;
        public CustomPropertyBag(List<CustomProperty> items) { this.items = items; }

        public PropertyDescriptorCollection GetProperties(Attribute[] attributes) => new PropertyDescriptorCollection(
            items.Where(p => p.Visible).Select(p => (PropertyDescriptor)new CustomProperty.CustomPropertyDescriptor(p)).ToArray());
        public PropertyDescriptorCollection GetProperties() => GetProperties(null);
        public AttributeCollection GetAttributes() => TypeDescriptor.GetAttributes(this, true);
        public string GetClassName() => TypeDescriptor.GetClassName(this, true);
        public string GetComponentName() => TypeDescriptor.GetComponentName(this, true);
        public TypeConverter GetConverter() => TypeDescriptor.GetConverter(this, true);
        public EventDescriptor GetDefaultEvent() => TypeDescriptor.GetDefaultEvent(this, true);
        public PropertyDescriptor GetDefaultProperty() => null;
        public object GetEditor(Type editorBaseType) => TypeDescriptor.GetEditor(this, editorBaseType, true);
        public EventDescriptorCollection GetEvents(Attribute[] attributes) => TypeDescriptor.GetEvents(this, attributes, true);
        public EventDescriptorCollection GetEvents() => TypeDescriptor.GetEvents(this, true);
        public object GetPropertyOwner(PropertyDescriptor pd) => this;
    }
}
