using System;
using System.Reflection;
using System.ComponentModel;
using System.Collections;
using System.Resources;

namespace ZenreRix
{
/// <summary>
/// Type converter that filters, localizes and orders the properties shown in a property grid.
/// </summary>
public class PropertiesDeluxeTypeConverter : ExpandableObjectConverter 
{
	/// <summary>
	/// Build a PropertyDescriptorCollection of visible properties in the correct sorted order.
	/// </summary>
	/// <param name="context"></param>
	/// <param name="value"></param>
	/// <param name="attributes"></param>
	/// <returns></returns>
	public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, Object value, Attribute[] attributes)
	{

		int nIsBitmappedUsageClass = 0;
		BMShowOnType[] bmShowOnTypes = new BMShowOnType[1]{BMShowOnType.BMShowOnAll};
		bool bIsAdvancedUsageClass = false;
		bool bAdvancedSetting			 = false;

		object target = value;
		if (value is ObjectWrapper)
			target = ((ObjectWrapper)value).SelectedObject;

		object targetfinal = target;

		// loop through attributes to find out what kind of iteration we need.

		foreach (object objAtt in target.GetType().GetCustomAttributes(typeof(AdvancedClassAttribute), true))
		  if (objAtt is AdvancedClassAttribute)
		  {
			AdvancedClassAttribute att = objAtt as AdvancedClassAttribute;
			if (att != null)
			{
			  PropertyInfo pInfo  = att.GetAdvancedPropertyValue(targetfinal);
			  if (pInfo != null)
			  {
				bIsAdvancedUsageClass = true;
				// The advanced-mode property must return a bool, or this cast throws.
				bAdvancedSetting			= (bool)pInfo.GetValue(targetfinal, null);
			  }
			}
		  }

		foreach (object objAtt in target.GetType().GetCustomAttributes(typeof(BitmappedClassAttribute), true))
		  if (objAtt is BitmappedClassAttribute)
		  {
			BitmappedClassAttribute att = objAtt as BitmappedClassAttribute;
			if (att != null)
			{
			  PropertyInfo pInfo  = att.GetBitmappedPropertyValue(targetfinal);
			  if (pInfo != null)
			  {
				nIsBitmappedUsageClass = 1;
				bmShowOnTypes[0]   = (BMShowOnType)pInfo.GetValue(targetfinal, null);
			  }
			}
		  }

		foreach (object objAtt in target.GetType().GetCustomAttributes(typeof(AdvancedBitmappedClassAttribute), true))
		  if (objAtt is AdvancedBitmappedClassAttribute)
		  {
			AdvancedBitmappedClassAttribute att = objAtt as AdvancedBitmappedClassAttribute;
			if (att != null)
			{
			  PropertyInfo pInfo  = att.GetFirstBitmappedPropertyValue(targetfinal);
			  if (pInfo != null)
			  {
				// This runs after the BitmappedClassAttribute loop and replaces its result. Length
				// 2 selects case 2, length 3 selects case 3, and any other length selects case 4.
				// The property must return a BMShowOnType array; null throws at Length.
				bmShowOnTypes = (BMShowOnType[])pInfo.GetValue(targetfinal, null);
				if (bmShowOnTypes.Length == 2)
				  nIsBitmappedUsageClass = 2;
				else
				  if (bmShowOnTypes.Length == 3)
					nIsBitmappedUsageClass = 3;
				  else
					nIsBitmappedUsageClass = 4;
			  }
			}
		  }

		PropertyDescriptorCollection propertyDescriptors = TypeDescriptor.GetProperties(value, attributes);
		PropertyDescriptorCollection filteredProperies = new PropertyDescriptorCollection(null);
		ArrayList list = new ArrayList();

		foreach (PropertyDescriptor propertyDescriptor in propertyDescriptors)
		{

		  PropertyAttributes propertyAttributes = GetPropertyAttributes(propertyDescriptor, value, 
			bIsAdvancedUsageClass, bAdvancedSetting, nIsBitmappedUsageClass, bmShowOnTypes);
		  if (propertyAttributes.IsBrowsable)
		  {
			list.Add(propertyAttributes);
			filteredProperies.Add(new PropertyDescriptorEx(propertyDescriptor, propertyAttributes));
		  }
		}

		// Sort the properties by Category and Order

		list.Sort();

		// Build the sortList

		ArrayList sortList = new ArrayList();
		foreach (PropertyAttributes propertyAttributes in list)
		{
		  // Every browsable property appears in this list, so Sort below places all of them in the
		  // order given by PropertyAttributes comparison.
		  sortList.Add(propertyAttributes.Name);
		}

		// Sort the PropertyDescriptors and return the collection
		return filteredProperies.Sort((string[])sortList.ToArray(typeof(string)));
	}

	/// <summary>
	/// Gets the PropertyAttributes as determined by the atributes and if necessary a 
	/// resource associated with this object.
	/// </summary>
	/// <param name="propertyDescriptor"></param>
	/// <param name="target"></param>
	/// <returns></returns>
	private PropertyAttributes GetPropertyAttributes(PropertyDescriptor propertyDescriptor, object target, 
	  bool bIsAdvancedUsageClass, bool bAdvancedSetting, int nIsBitmappedUsageClass, BMShowOnType[] bmShowOnTypes)
	{

		PropertyAttributes propertyAttributes = new PropertyAttributes(propertyDescriptor.Name);

		string baseName = null;
		string displayName = null;
		string displayNameId = null;
		string descriptionId= null;
		string categoryId = null;
		
		// Loop through the attributes to see what kind we have and set the appropriate values

		foreach (Attribute attribute in propertyDescriptor.Attributes)
		{
		  Type attributeType = attribute.GetType();
		  // Attributes match by exact type, so a subclass of any of these attributes is not
		  // recognised.
		  if (attributeType.Equals(typeof(System.ComponentModel.DisplayNameAttribute)))
		  {
			  displayName = ((System.ComponentModel.DisplayNameAttribute)attribute).DisplayName;
		  }
		  else if (attributeType.Equals(typeof(GlobalizedPropertyAttribute)))
		  {
			  displayNameId = ((GlobalizedPropertyAttribute)attribute).DisplayNameId;
			  descriptionId = ((GlobalizedPropertyAttribute)attribute).DescriptionId;
			  categoryId = ((GlobalizedPropertyAttribute)attribute).CategoryId;
			  baseName = ((GlobalizedPropertyAttribute)attribute).BaseName;
		  }
		  else if (attributeType.Equals(typeof(PropertyOrderAttribute)))
		  {
			  propertyAttributes.Order = ((PropertyOrderAttribute)attribute).Order;
		  }
		  else if (attributeType.Equals(typeof(PropertyOrderEnumAttribute)))
		  {
			  propertyAttributes.Order = ((PropertyOrderEnumAttribute)attribute).Order;
			  propertyAttributes.Category = ((PropertyOrderEnumAttribute)attribute).Category;
		  }
		}
		
		// If no resource name has been provided for any of the properties in
		// the class then see if the class has provided the resource name.

		if( baseName == null)
		{
		  foreach (Attribute attribute in propertyDescriptor.ComponentType.GetCustomAttributes(true))
		  {
			if (attribute.GetType().Equals(typeof(GlobalizedTypeAttribute)))
			  baseName = ((GlobalizedTypeAttribute)attribute).BaseName;
		  }
		  if( baseName == null) 
			baseName = (propertyDescriptor.ComponentType).Namespace + "." +
			  (propertyDescriptor.ComponentType).Name;
		}

		// See if we have any resources to lookup property attributes.

		Assembly assembly = (propertyDescriptor.ComponentType).Assembly;
		ResourceManager resourceManager = null;

		// Checking for the manifest resource first avoids creating a ResourceManager whose
		// GetString would throw MissingManifestResourceException.
		if(assembly.GetManifestResourceInfo(baseName + ".resources") == null)
		{
			resourceManager= null;
		}
		else
		{
		  resourceManager = new ResourceManager(baseName, assembly);

		  // If resource key/values have been provided compute them else use the property
		  // attribute.  This allows the developer to partially support globalized
		  // attributes.

		  if( displayNameId == null)
			displayNameId = propertyDescriptor.DisplayName + ".DisplayName";
		  if( descriptionId == null)
			descriptionId = propertyDescriptor.DisplayName + ".Description";
		  if( categoryId == null)
			categoryId = propertyDescriptor.Category + ".Category";
		}

		// Set DisplayName
		if( resourceManager != null)
		  propertyAttributes.DisplayName = resourceManager.GetString(displayNameId);
		else
		  propertyAttributes.DisplayName = null;
		// The display name comes from the resource first, then from DisplayNameAttribute, then
		// from the descriptor.
		if( propertyAttributes.DisplayName == null)
		  propertyAttributes.DisplayName = displayName;
		if( propertyAttributes.DisplayName == null)
		  propertyAttributes.DisplayName = propertyDescriptor.DisplayName;

		// Set Description
		if( resourceManager != null)
		  propertyAttributes.Description = resourceManager.GetString(descriptionId);
		else
		  propertyAttributes.Description = null;
		if( propertyAttributes.Description == null)
		  propertyAttributes.Description = propertyDescriptor.Description;

		// When a resource file exists, its category lookup replaces any category set by
		// PropertyOrderEnumAttribute, so the enum's category survives only for types without
		// resources. A missing key then falls back to the descriptor's category.
		if( resourceManager != null)
		  propertyAttributes.Category = resourceManager.GetString(categoryId);
		else
		  if(propertyAttributes.Category == null || propertyAttributes.Category == "")
		    propertyAttributes.Category = null;
		if( propertyAttributes.Category == null)
		  propertyAttributes.Category = propertyDescriptor.Category;

		// Get various atributes.
		propertyAttributes.IsReadOnly = propertyDescriptor.IsReadOnly;
		propertyAttributes.IsBrowsable = propertyDescriptor.IsBrowsable;

		// The target may still be the wrapper, so it is unwrapped again before the provider is
		// invoked.
		object targetfinal = target;
		if (target is ObjectWrapper)
		  targetfinal = ((ObjectWrapper)target).SelectedObject;

		// Check to see if showing advanced attributes is being turned off and if so,
		// is this element showable only in advanced mode.

		bool			bPropertyIsHidden		= false;
		AdvancedPropertyAttribute								propAttribute = (AdvancedPropertyAttribute)
		(propertyDescriptor.Attributes[typeof(AdvancedPropertyAttribute)]);
		if (propAttribute != null)
		{
			propertyAttributes.IsAdvanced = propAttribute.IsAdvanced;
			// In an advanced-usage class, this forces IsBrowsable to true for any property not
			// hidden here, even one marked Browsable(false).
			if (bIsAdvancedUsageClass)
			{
				if (!bAdvancedSetting && propertyAttributes.IsAdvanced)
				{
				  propertyAttributes.IsBrowsable = false;
				  bPropertyIsHidden					   = true;
				}
				else	
				  propertyAttributes.IsBrowsable = true;
			}
		}

		// See if showing is being controlled by a bitmapped system.
		int bBitmappedUsed = -1;
		// Once the advanced rule hides a property, the bitmap rules are skipped so they cannot
		// show it again.
		if (!bPropertyIsHidden)
		{
		BitmappedPropertyAttribute								bitmapAttribute = (BitmappedPropertyAttribute)
		(propertyDescriptor.Attributes[typeof(BitmappedPropertyAttribute)]);
		if (bitmapAttribute != null)
		{
		  propertyAttributes.PropertyAttributesBitmap = bitmapAttribute.MyBitmap;
		  bBitmappedUsed       = bitmapAttribute.BitmapUsed;
		  switch (nIsBitmappedUsageClass)
		  {
			case 1:
			  // Case 1 reads the top two bits of the property's own bitmap: bit 63 means shown
			  // only in advanced mode and bit 62 means read-only when shown. The lower 62 bits are
			  // matched against the class's show-on type.
			  bool AdvancedSettingBitmapped = (((ulong)(propertyAttributes.PropertyAttributesBitmap)) & 0x8000000000000000UL) > 0;
			  bool FixReadOnlyPropertyBitmapped = (((ulong)(propertyAttributes.PropertyAttributesBitmap)) & 0x4000000000000000UL) > 0;

			  if (!bAdvancedSetting && AdvancedSettingBitmapped)
			  {
				propertyAttributes.IsBrowsable = false;
				bPropertyIsHidden					   = true;
			  }
			  // The 0x3fffffffffffffff mask keeps the AND non-negative, so "> 0" means any shared
			  // bit. For example, class type 0x4 and property bitmap 0x8000000000000006 share 0x4,
			  // so the property shows unless advanced mode is off. Visibility is recomputed here
			  // and overrides the descriptor's IsBrowsable.
			  if ((((long)(ulong)bmShowOnTypes[0]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0 && !bPropertyIsHidden)
				propertyAttributes.IsBrowsable = true;
			  else
				propertyAttributes.IsBrowsable = false;
			  if (FixReadOnlyPropertyBitmapped && propertyAttributes.IsBrowsable)
				propertyAttributes.IsReadOnly  = true;

			  break;
			case 4:


			  // Case 4 uses triplets of show, read-only and advanced-only masks. BitmapUsed below
			  // 1 selects slots 0 to 2, and BitmapUsed of 1 or more selects slots 3 to 5. The
			  // array needs at least three entries, and at least six when BitmapUsed is 1 or more,
			  // or these reads throw IndexOutOfRangeException.
			  BMShowOnType myProperty = (bBitmappedUsed >= 1) ? bmShowOnTypes[3] : bmShowOnTypes[0];  
			  BMShowOnType myPropertyAdvanced = (bBitmappedUsed >= 1) ? bmShowOnTypes[4] : bmShowOnTypes[1];  
			  BMShowOnType myPropertyReadOnly = (bBitmappedUsed >= 1) ? bmShowOnTypes[5] : bmShowOnTypes[2];  
			  
			  
			  // These locals are declared in case 1 and share the switch scope, so they must be
			  // assigned here before use.
			  AdvancedSettingBitmapped = false;
			  FixReadOnlyPropertyBitmapped = false;
			  if (bBitmappedUsed > 1)
			  {
				  // BitmapUsed above 1 switches to the last complete triplet: a length of 9 gives
				  // offset 6, and a length of 7 gives offset 3.
				  int offset = (bmShowOnTypes.Length / 3 -1) * 3;
				  if (bmShowOnTypes.Length >= (offset + 3))  
				  {
				  myProperty = bmShowOnTypes[offset];  
				  myPropertyAdvanced = bmShowOnTypes[offset+1];  
				  myPropertyReadOnly = bmShowOnTypes[offset+2];  
				  }
			  }
			  
			  // As in case 3, overlap with the second mask of the triplet makes the property
			  // read-only, and overlap with the third makes it advanced-only.
			  if ((((long)(ulong)myPropertyAdvanced) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0)
				  FixReadOnlyPropertyBitmapped = true;
			  if ((((long)(ulong)myPropertyReadOnly) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0)
				  AdvancedSettingBitmapped = true;

			  
			  
			  
			  if (!bAdvancedSetting && AdvancedSettingBitmapped)
			  {
				propertyAttributes.IsBrowsable = false;
				bPropertyIsHidden					   = true;
			  }
			  if ((((long)(ulong)myProperty) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0 && !bPropertyIsHidden)
				propertyAttributes.IsBrowsable = true;
			  else
				propertyAttributes.IsBrowsable = false;
			  if (FixReadOnlyPropertyBitmapped && propertyAttributes.IsBrowsable)
				propertyAttributes.IsReadOnly  = true;

			  break;
			case 3:


			  bool myAdvancedSettingBitmapped = false;
			  bool myFixReadOnlyPropertyBitmapped = false;
			  if ((((long)(ulong)bmShowOnTypes[1]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0)
			  {
				myFixReadOnlyPropertyBitmapped = true;
			  }
			  if ((((long)(ulong)bmShowOnTypes[2]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0)
			  {
				myAdvancedSettingBitmapped = true;
			  }

			  if (!bAdvancedSetting && myAdvancedSettingBitmapped)
			  {
				propertyAttributes.IsBrowsable = false;
				bPropertyIsHidden					   = true;
			  }
			  if ((((long)(ulong)bmShowOnTypes[0]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0 && !bPropertyIsHidden)
				propertyAttributes.IsBrowsable = true;
			  else
				propertyAttributes.IsBrowsable = false;
			  if (myFixReadOnlyPropertyBitmapped && propertyAttributes.IsBrowsable)
				propertyAttributes.IsReadOnly  = true;

			  break;
			case 2:


			  bool myAdvancedSettingBitmapped1  = false;
			  bool myFixReadOnlyPropertyBitmapped1 = false;
			  // In case 2, the advanced and read-only bits come from the top of bmShowOnTypes[1],
			  // not from the property. They apply only when the property shares a low bit with
			  // that mask.
			  if ((((long)(ulong)bmShowOnTypes[1]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0)
			  {
				myAdvancedSettingBitmapped1 = (((ulong)bmShowOnTypes[1]) & 0x8000000000000000UL) > 0;
				myFixReadOnlyPropertyBitmapped1 = (((ulong)bmShowOnTypes[1]) & 0x4000000000000000UL) > 0;
			  }

			  if (!bAdvancedSetting && myAdvancedSettingBitmapped1)
			  {
				propertyAttributes.IsBrowsable = false;
				bPropertyIsHidden					   = true;
			  }
			  if ((((long)(ulong)bmShowOnTypes[0]) & (((long)(ulong)propertyAttributes.PropertyAttributesBitmap) & 0x3fffffffffffffff)) > 0 && !bPropertyIsHidden)
				propertyAttributes.IsBrowsable = true;
			  else
				propertyAttributes.IsBrowsable = false;
			  if (myFixReadOnlyPropertyBitmapped1 && propertyAttributes.IsBrowsable)
				propertyAttributes.IsReadOnly  = true;

			  break;
		  }
		}
		
		}

		// If the property itself is dynamic
		PropertyAttributesProviderAttribute dynamicAttribute = (PropertyAttributesProviderAttribute)
		  (propertyDescriptor.Attributes[typeof(PropertyAttributesProviderAttribute)]);
		if (dynamicAttribute != null)
		{
		  MethodInfo mInvokeMethod = dynamicAttribute.GetPropertyAttributesProvider(targetfinal);
		  if (mInvokeMethod != null)
		  {
			// The provider runs last, so it can override every value computed above, including
			// visibility and read-only. It is invoked on the unwrapped object with the
			// PropertyAttributes as its only argument.
			mInvokeMethod.Invoke(targetfinal, new Object[] {propertyAttributes});
		  }
		}

		return propertyAttributes;

	}
}

/// <summary>
/// Orders a property by an enum value and takes its category from the enum's description.
/// </summary>
[AttributeUsage(AttributeTargets.Property)]
public class PropertyOrderEnumAttribute : System.Attribute
{
  private Enum   order;
  Type _enumType = null;
  ResourceManager m_ResourceMgr= new System.Resources.ResourceManager("ZenreRix.resStrings", Assembly.GetExecutingAssembly());
  public PropertyOrderEnumAttribute(Object order)
  {
    // The argument must be an enum value, or this cast throws InvalidCastException.
    this.order = (Enum)order;
    _enumType = order.GetType();
  }

  public int Order
  {
    // Convert.ToInt32 uses the enum's underlying value and throws OverflowException if that value
    // is outside the int range.
    get { return Convert.ToInt32((Object)order); }
  }

  public string Category
  {
    get 
	{
	  // The description string for the enum item is held in its DescriptionAttribute
	  System.ComponentModel.DescriptionAttribute  atts =  (System.ComponentModel.DescriptionAttribute) Attribute.GetCustomAttribute(_enumType.GetField(Enum.GetName(_enumType, order)),typeof(System.ComponentModel.DescriptionAttribute));

	  // Translate the description using the assembly resource
	  if (atts != null)
	    return (TranslateDisplayName(atts.Description));
	  else
	    return (order.ToString());
	
   }
  }

  /// <summary>
  /// Basic function that takes the string passed in as the key and returns the value assocaited with it in the resource file
  /// </summary>
  /// <param name="stroriginal"></param> first key to translate
  /// <returns></returns> string result of the translateion
  private string TranslateDisplayName(string stroriginal)
  {
	// If we can't find any translated strings then, leave it alone.


	string newString = stroriginal;

	// Check and see if we have a translation available.
  	Assembly assembly = Assembly.GetExecutingAssembly();
	
	// The existence check stops GetString from throwing when the resource is absent. The key is
	// returned unchanged if there is no resource or no entry for it.
	if(assembly.GetManifestResourceInfo("ZenreRix.resStrings.resources") != null)
	{
	  // Look up the string.
	  string str = m_ResourceMgr.GetString(stroriginal);

	  // If we got a translation, return it.
	  if (str != null)
		return(str);
	}

	// If not, then return it unchanged.
	return(newString);
  }
}

}
