/*
 * Supplies the type converters, a paint-only type editor and the attributes that drive how values
 * appear in a property-grid style UI. The boolean and enum converters turn values into display
 * text and back. Each display string passes through a private TranslateDisplayName, which uses it
 * as a key into the embedded "ZenreRix.resStrings" resources and keeps the original text when the
 * resource set or the key is missing. The list converters offer drop-down standard values. They
 * take them from the descriptor's DropList when the context's PropertyDescriptor is a
 * PropertyDescriptorEx, and otherwise from a built-in array. The remaining attribute classes only
 * carry flags, masks or property names, which are read back by reflection.
 */
using System;
using System.Resources;
using System.Text;
using System.Reflection;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing;
using System.Globalization;

namespace ZenreRix
{
    /// <summary>
    /// bool converter that changes bool values to strings that are translatable
    /// </summary>
    public class ALBEDEXBoolAttribute : BooleanConverter
    {
        /// <summary>
        /// Each converter instance owns its own ResourceManager over the same base name, and it is
        /// queried only after TranslateDisplayName has confirmed that the .resources stream is
        /// embedded.
        /// </summary>
        ResourceManager m_ResourceMgr = new ResourceManager("ZenreRix.resStrings", Assembly.GetExecutingAssembly());
        /// <summary>
        /// The default texts double as resource keys: "Yes" and "No" are looked up as they stand,
        /// so a resource entry keyed "Yes" supplies the localized label for true.
        /// </summary>
        private string m_szTrue = "Yes";
        private string m_szFalse = "No";

        /// <summary>
        /// Setting this replaces the key used for true. After any conversion it returns translated
        /// text, because both conversions write the translation back into this same field.
        /// </summary>
        public string TrueValue
        {
            get
            {
                return m_szTrue;
            }
            set
            {
                m_szTrue = value;
            }
        }
        public string FalseValue
        {
            get
            {
                return m_szFalse;
            }
            set
            {
                m_szFalse = value;
            }
        }
        /// <summary>
        /// Ignores destType and culture and returns one of the two stored strings. value must be a
        /// boxed bool or the cast throws. Example: false with a resource entry "No"="Nein" returns
        /// "Nein", and "Nein" is then kept in m_szFalse.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            m_szTrue = TranslateDisplayName(m_szTrue);
            m_szFalse = TranslateDisplayName(m_szFalse);
            if (!(bool)value)
                return m_szFalse;
            else
                return m_szTrue;
        }
        /// <summary>
        /// Compares only against the true text, with exact case-sensitive equality, so any other
        /// string, including unknown text, converts to false. value must be a string or null for
        /// the cast to succeed.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            m_szTrue = TranslateDisplayName(m_szTrue);
            return ((string)value == m_szTrue);

        }
        /// <summary>
        /// Returns the resource text stored under the key stroriginal, or stroriginal unchanged
        /// when there is no such entry.
        /// </summary>
        private string TranslateDisplayName(string stroriginal)
        {
            // The manifest check below keeps GetString from running when the resources are not
            // embedded, because the ResourceManager would then throw
            // MissingManifestResourceException instead of returning null.
            string sz = stroriginal;

            //Make sure we have resources
            if (Assembly.GetExecutingAssembly().GetManifestResourceInfo("ZenreRix.resStrings.resources") != null)
            {
                // GetString looks the key up for the current UI culture, falling back to the
                // neutral resources, and returns null when no entry exists.
                string m = m_ResourceMgr.GetString(stroriginal);
                //Handle No Resource case
                if (m != null)
                    sz = m;
            }
            return sz;
        }
    }

    /// <summary>
    /// and/or converter that changes bool values to strings that are translatable
    /// </summary>
    public class ALBEDEXAndOrAttribute : BooleanConverter
    {
        ResourceManager m_ResourceMgr = new ResourceManager("ZenreRix.resStrings", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Uses the same scheme as ALBEDEXBoolAttribute, with "And" for true and "Or" for false
        /// serving both as default texts and as resource keys.
        /// </summary>
        private string m_szTrue = "And";
        private string m_szFalse = "Or";

        public string TrueValue
        {
            get
            {
                return m_szTrue;
            }
            set
            {
                m_szTrue = value;
            }
        }
        public string FalseValue
        {
            get
            {
                return m_szFalse;
            }
            set
            {
                m_szFalse = value;
            }
        }
        /// <summary>
        /// A bool true displays the translated "And" text and false the translated "Or" text, and
        /// each translation is stored back into its field.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            m_szTrue = TranslateDisplayName(m_szTrue);
            m_szFalse = TranslateDisplayName(m_szFalse);
            if (!(bool)value)
                return m_szFalse;
            else
                return m_szTrue;
        }
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            m_szTrue = TranslateDisplayName(m_szTrue);
            return ((string)value == m_szTrue);

        }
        private string TranslateDisplayName(string stroriginal)
        {
            string sz = stroriginal;

            //Make sure we have resources
            if (Assembly.GetExecutingAssembly().GetManifestResourceInfo("ZenreRix.resStrings.resources") != null)
            {
                string m = m_ResourceMgr.GetString(stroriginal);
                //Handle No Resource case
                if (m != null)
                    sz = m;
            }
            return sz;
        }
    }

    /// <summary>
    /// Displaynames for enumerations
    /// </summary>
    public class EnumDescriptionAttribute : EnumConverter
    {
        /// <summary>
        /// Kept alongside the base class so the reflection lookups below can reach each member's
        /// field and its DescriptionAttribute.
        /// </summary>
        private Type _enumType;
        ResourceManager m_ResourceMgr = new ResourceManager("ZenreRix.resStrings", Assembly.GetExecutingAssembly());
        public EnumDescriptionAttribute(Type type)
            : base(type)
        {
            _enumType = type;
        }

        public override bool CanConvertTo(ITypeDescriptorContext context,
           Type destType)
        {
            return destType == typeof(string);
        }

        /// <summary>
        /// Finds the member name for value, then that field's DescriptionAttribute. If there is
        /// one, the translated Description is shown, otherwise the member name from ToString. value
        /// must equal a named member: for an undefined value Enum.GetName returns null and GetField
        /// throws. destType is not checked.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context,
           CultureInfo culture, object value, Type destType)
        {
            DescriptionAttribute attribute = (DescriptionAttribute)Attribute.GetCustomAttribute(
               _enumType.GetField(Enum.GetName(_enumType, value)),
               typeof(DescriptionAttribute));

            return attribute != null ? TranslateDisplayName(attribute.Description) : value.ToString();
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context,
           Type srcType)
        {
            return srcType == typeof(string);
        }

        /// <summary>
        /// Scans the enum's public fields and matches the incoming text against both the raw
        /// Description and its translation, so either form of the label converts back to the same
        /// member.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context,
           CultureInfo culture, object value)
        {
            foreach (FieldInfo field in _enumType.GetFields())
            {
                DescriptionAttribute attribute =
                   (DescriptionAttribute)Attribute.GetCustomAttribute(field,
                   typeof(DescriptionAttribute));

                // Compares against the untranslated and the translated Description text. The first
                // member with equal text wins.
                if (attribute != null)
                    if ((string)value == attribute.Description || (string)value == TranslateDisplayName(attribute.Description))
                        return Enum.Parse(_enumType, field.Name);
            }

            // When no Description matches, the text is parsed as a member name or number.
            // Enum.Parse throws ArgumentException for anything else and ArgumentNullException for
            // null.
            return Enum.Parse(_enumType, (string)value);
        }
        private string TranslateDisplayName(string stroriginal)
        {
            string sz = stroriginal;

            //Make sure we have resources
            if (Assembly.GetExecutingAssembly().GetManifestResourceInfo("ZenreRix.resStrings.resources") != null)
            {
                string m = m_ResourceMgr.GetString(stroriginal);
                //Handle No Resource case
                if (m != null)
                    sz = m;
            }
            return sz;
        }
    }
    /// <summary>
    /// Displaynames for flags enumerations
    /// </summary>
    public class FlagsEnumDescriptionAttribute : EnumConverter
    {
        private Type _enumType;
        ResourceManager m_ResourceMgr = new ResourceManager("ZenreRix.resStrings", Assembly.GetExecutingAssembly());
        public FlagsEnumDescriptionAttribute(Type type)
            : base(type)
        {
            _enumType = type;
        }

        public override bool CanConvertTo(ITypeDescriptorContext context,
           Type destType)
        {
            return destType == typeof(String);
        }

        /// <summary>
        /// A single named member shows its translated Description, or its name when it has none. A
        /// combined value, such as 3 in an enum whose members are 1 and 2 with none for 3, has no
        /// name: Enum.GetName returns null, GetField throws, and the catch returns "Multiple...".
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context,
           CultureInfo culture, object value, Type destType)
        {
            string sz = "";
            try
            {
                FieldInfo fld = _enumType.GetField(Enum.GetName(_enumType, value));
                if (fld != null)
                {
                    DescriptionAttribute attribute = (DescriptionAttribute)Attribute.GetCustomAttribute(
                                   fld, typeof(DescriptionAttribute));
                    if (attribute != null)
                        sz = TranslateDisplayName(attribute.Description);
                    else
                        sz = value.ToString();
                }
                else
                    sz = "Multiple Selections";
            }
            catch
            {
                sz = "Multiple...";
            }

            return sz;
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context,
           Type srcType)
        {
            return srcType == typeof(string);
        }

        /// <summary>
        /// Accepts the Description text, raw or translated, of a single member. Otherwise the
        /// fallback Enum.Parse also takes comma-separated member names such as "A, B", which yields
        /// the combined flags value.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context,
           CultureInfo culture, object value)
        {
            foreach (FieldInfo field in _enumType.GetFields())
            {
                DescriptionAttribute attribute =
                   (DescriptionAttribute)Attribute.GetCustomAttribute(field,
                   typeof(DescriptionAttribute));

                if (attribute != null)
                    if ((string)value == attribute.Description || (string)value == TranslateDisplayName(attribute.Description))
                        return Enum.Parse(_enumType, field.Name);
            }

            return Enum.Parse(_enumType, (string)value);
        }
        private string TranslateDisplayName(string stroriginal)
        {
            string sz = stroriginal;

            //Make sure we have resources
            if (Assembly.GetExecutingAssembly().GetManifestResourceInfo("ZenreRix.resStrings.resources") != null)
            {
                string m = m_ResourceMgr.GetString(stroriginal);
                //Handle No Resource case
                if (m != null)
                    sz = m;
            }
            return sz;
        }
    }
    /// <summary>
    /// Displaynames pictures and converts them to strings
    /// </summary>
    public class EnumPictureAttribute : EnumConverter
    {
        private Type _enumType;
        public EnumPictureAttribute(Type type)
            : base(type)
        {
            _enumType = type;
        }

        public override bool CanConvertTo(ITypeDescriptorContext context,
           Type destType)
        {
            return destType == typeof(string);
        }

        /// <summary>
        /// Works like EnumDescriptionAttribute.ConvertTo, but returns the Description exactly as
        /// declared, with no resource lookup.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context,
           CultureInfo culture, object value, Type destType)
        {
            DescriptionAttribute attribute = (DescriptionAttribute)Attribute.GetCustomAttribute(
               _enumType.GetField(Enum.GetName(_enumType, value)),
               typeof(DescriptionAttribute));

            return attribute != null ? attribute.Description : value.ToString();
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context,
           Type srcType)
        {
            return srcType == typeof(string);
        }

        /// <summary>
        /// Matches only the raw Description text. Any other string, a translated label included,
        /// falls through to Enum.Parse.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context,
           CultureInfo culture, object value)
        {
            foreach (FieldInfo field in _enumType.GetFields())
            {
                DescriptionAttribute attribute =
                   (DescriptionAttribute)Attribute.GetCustomAttribute(field,
                   typeof(DescriptionAttribute));

                if (attribute != null)
                    if ((string)value == attribute.Description)
                        return Enum.Parse(_enumType, field.Name);
            }

            return Enum.Parse(_enumType, (string)value);
        }
    }
    /// <summary>
    /// Picture Bitmaps editor
    /// </summary>
    public class EnumPictureEditor : UITypeEditor
    {
        /// <summary>
        /// Returning true makes the grid call PaintValue to draw a small preview beside the value
        /// text.
        /// </summary>
        public override bool GetPaintValueSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// The bitmap is loaded on every paint from a file named by the value's ToString plus
        /// ".bmp". A relative name resolves against the process's current directory, a missing file
        /// makes FromFile throw, and the using block disposes the image after drawing.
        /// </summary>
        public override void PaintValue(PaintValueEventArgs e)
        {
            // Draw the value's bitmap in the box.
            using (Bitmap img = (Bitmap)Bitmap.FromFile(e.Value.ToString() + ".bmp"))
            {
                Rectangle rect = e.Bounds;
                // Makes the bitmap's default transparent color transparent before the image is
                // stretched into e.Bounds.
                img.MakeTransparent();
                e.Graphics.DrawImage(img, rect);
            }
        }
    }
    /// <summary>
    /// simply adds a standardvalues collection for picking from a drop down list
    /// </summary>
    public class SimpleListConverter : StringConverter
    {
        /// <summary>
        /// These fallback choices are used only when the descriptor does not supply its own
        /// DropList.
        /// </summary>
        private string[] m_Selections = { "New File", "File1", "Document1" };
        public SimpleListConverter()
        {
        }

        public override bool GetStandardValuesSupported(
           ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// context must not be null, because its PropertyDescriptor is read for the type test.
        /// </summary>
        public override StandardValuesCollection GetStandardValues(
           ITypeDescriptorContext context)
        {

            if (context.PropertyDescriptor is PropertyDescriptorEx)
                return new StandardValuesCollection(((PropertyDescriptorEx)context.PropertyDescriptor).DropList);
            else
                return new StandardValuesCollection(m_Selections);
        }

        /// <summary>
        /// false keeps the list non-exclusive, so the user may type a value that is not in the
        /// drop-down.
        /// </summary>
        public override bool GetStandardValuesExclusive(
           ITypeDescriptorContext context)
        {
            return false;
        }
    }
    /// <summary>
    /// key/display pair shown through ValueDisplayListConverter
    /// </summary>
    [SerializableAttribute()]
    [DisplayName("Key Display Pairs")]
    [DefaultPropertyAttribute("Displayed")]

    public class DisplayPropertyClass
    {
        /// <summary>
        /// Payload carried with the pair; this class only hands it back through MyObject.
        /// </summary>
        object m_MyObject;
        string m_sKeyValue = "";
        string m_sDisplayed = "";
        public DisplayPropertyClass(string sKeyValue, string sDisplayed, object obj)
        {
            m_sKeyValue = sKeyValue;
            m_sDisplayed = sDisplayed;
            m_MyObject = obj;
        }
        public string KeyValue
        {
            get
            {
                return m_sKeyValue;
            }
        }
        public string Displayed
        {
            get
            {
                return m_sDisplayed;
            }
        }
        public object MyObject
        {
            get
            {
                return m_MyObject;
            }
        }
        /// <summary>
        /// Returning Displayed makes list controls and the standard-values drop-down show the
        /// display text rather than the type name.
        /// </summary>
        public override string ToString()
        {
            return Displayed;
        }
    }
    /// <summary>
    /// converter to be used to display DisplayPropertyClass objects or stringvalauepairs
    /// </summary>
    public class ValueDisplayListConverter : TypeConverter
    {
        private DisplayPropertyClass[] m_Selections;
        public ValueDisplayListConverter()
        {
        }

        public override bool GetStandardValuesSupported(
           ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(
           ITypeDescriptorContext context)
        {
            if (context.PropertyDescriptor is PropertyDescriptorEx)
                return new StandardValuesCollection(((PropertyDescriptorEx)context.PropertyDescriptor).DropList);
            else
                return new StandardValuesCollection(m_Selections);
        }
        /// <summary>
        /// Only a DisplayPropertyClass yields its Displayed text. Any other value, null included,
        /// becomes an empty string, and destType is not consulted.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (value is DisplayPropertyClass)
                return ((DisplayPropertyClass)value).Displayed;
            return "";
        }
        public override bool CanConvertTo(ITypeDescriptorContext context,
           Type destType)
        {
            if (destType == typeof(DisplayPropertyClass))
                return true;
            return destType == typeof(string);
        }
        public override bool CanConvertFrom(ITypeDescriptorContext context,
           Type srcType)
        {
            return srcType == typeof(string);
        }

        /// <summary>
        /// Maps display text back to the first DisplayPropertyClass in DropList whose Displayed
        /// equals it exactly, and returns null when none matches. context.PropertyDescriptor must
        /// be a PropertyDescriptorEx or the cast throws, and every DropList element must be a
        /// DisplayPropertyClass.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context,
           CultureInfo culture, object value)
        {
            foreach (DisplayPropertyClass prop in ((PropertyDescriptorEx)context.PropertyDescriptor).DropList)
            {
                if ((string)value == prop.Displayed)
                    return prop;
            }
            return null;
        }
        public override bool GetStandardValuesExclusive(
           ITypeDescriptorContext context)
        {
            return false;
        }
    }
    /// <summary>
    /// May be placed on classes and structs. name and company are stored with no accessor, while
    /// the public version field can be set as a named argument and otherwise stays 1.0.
    /// </summary>
    [AttributeUsageAttribute(
       AttributeTargets.Class |
       AttributeTargets.Struct)]
    public class ApplicationDeveloper : System.Attribute
    {
        private string name;
        private string company;
        public Double version;

        // unnamed parameters are positional
        public ApplicationDeveloper(string name, String company)
        {
            this.name = name;
            this.company = company;
            version = 1.0;
        }
    }

    /// <summary>
    /// This defines the "Advanced" property with a Boolean prop to be toggled
    /// Advanced properties can be hidden from the user
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class AdvancedPropertyAttribute : System.Attribute
    {
        private bool m_bIsAdvanced;
        /// <summary>
        /// Constructor. Creates a new AdvancedProperty Attribute.
        /// </summary>
        /// <param name="bIsAdvanced">
        /// true if the property is an advanced one.
        /// </param>
        public AdvancedPropertyAttribute(bool bIsAdvanced)
        {
            m_bIsAdvanced = bIsAdvanced;
        }

        public bool IsAdvanced
        {
            get { return m_bIsAdvanced; }
        }
    }

    /// <summary>
    /// This defines the "Bitmapped" property
    /// Bitmapped attributes tell the classes that use
    /// bitmapped properties to never show or show
    /// always
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class BitmappedPropertyAttribute : System.Attribute
    {
        private BMShowOnType m_byBitmapped;
        private int m_nMask;

        /// <summary>
        /// With this constructor m_nMask keeps its default of 0, so BitmapUsed reads 0.
        /// </summary>
        public BitmappedPropertyAttribute(BMShowOnType byBitmapped)
        {
            m_byBitmapped = byBitmapped;
        }
        public BitmappedPropertyAttribute(BMShowOnType byBitmapped, int nMask)
        {
            m_byBitmapped = byBitmapped;
            m_nMask = nMask;
        }

        public BMShowOnType MyBitmap
        {
            get { return m_byBitmapped; }
        }

        public int BitmapUsed
        {
            get { return m_nMask; }
        }
    }
    [AttributeUsage(AttributeTargets.Class)]
    public class AdvancedClassAttribute : System.Attribute
    {
        /// <summary>
        /// Holds a property name rather than a value; the property is resolved again on each call
        /// to GetAdvancedPropertyValue.
        /// </summary>
        private string propCallback;
        public AdvancedClassAttribute(string szCallback)
        {
            propCallback = szCallback;
        }
        /// <summary>
        /// Resolves the stored name on target's runtime type and returns the PropertyInfo, not the
        /// value. It is null when no public property has that name, and target must not be null.
        /// </summary>
        public PropertyInfo GetAdvancedPropertyValue(object target)
        {
            return target.GetType().GetProperty(propCallback);
        }
        public string Name
        {
            get { return propCallback; }
        }
    }
    [AttributeUsage(AttributeTargets.Class)]
    public class BitmappedClassAttribute : System.Attribute
    {
        private string propCallback;
        public BitmappedClassAttribute(string szCallback)
        {
            propCallback = szCallback;
        }
        /// <summary>
        /// Uses the same lookup as AdvancedClassAttribute: the public PropertyInfo named by the
        /// stored string on target's runtime type, or null.
        /// </summary>
        public PropertyInfo GetBitmappedPropertyValue(object target)
        {
            return target.GetType().GetProperty(propCallback);
        }
        public string Name
        {
            get { return propCallback; }
        }
    }
    [AttributeUsage(AttributeTargets.Class)]
    public class AdvancedBitmappedClassAttribute : System.Attribute
    {
        private string propShow1Callback;
        public AdvancedBitmappedClassAttribute(string szShowCallback)
        {
            propShow1Callback = szShowCallback;
        }
        /// <summary>
        /// Returns the PropertyInfo named by FirstShowName on target's runtime type; the caller
        /// still has to call GetValue to read the value.
        /// </summary>
        public PropertyInfo GetFirstBitmappedPropertyValue(object target)
        {
            return target.GetType().GetProperty(FirstShowName);
        }
        public string FirstShowName
        {
            get { return propShow1Callback; }
        }
    }
}
