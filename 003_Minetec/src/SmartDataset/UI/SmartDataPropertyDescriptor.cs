/*
 * Exposes one named entry of an ISmartDataset as a property that grid or binding code can read and
 * write through the standard PropertyDescriptor calls. The wrapped ISmartDataType decides the
 * reported type: table entries map to child datasets, and other entries map to the system type
 * from SmartDataHelper. On each get or set, the value is looked up by the descriptor's name
 * through SmartBindingHelper.
 */
using System;
using System.ComponentModel;
using Minetec.SmartDataset;
using Minetec.Common;

namespace Minetec.SmartDataset.UI
{
	/// <summary>
	/// SmartData TypeDescriptor - 스마트 데이타셋을 문자열로 보여주기 위해 사용된다.
	/// </summary>
	public class SmartDataPropertyDescriptor : PropertyDescriptor
	{
		/// <summary>
		/// Set only by the public constructors; the protected ones leave it unset.
		/// </summary>
		ISmartDataType _SmartDataType;

		protected SmartDataPropertyDescriptor(MemberDescriptor descr) : base(descr)
		{
		}

		protected SmartDataPropertyDescriptor(MemberDescriptor descr, Attribute[] attrs) 
			: base(descr, attrs)
		{
		}

		protected SmartDataPropertyDescriptor(string name, Attribute[] attrs) : base(name, attrs)
		{
		}

		public SmartDataPropertyDescriptor(ISmartDataType smartDataType) : base(smartDataType.Name, null)
		{
			_SmartDataType = smartDataType;
		}

		public SmartDataPropertyDescriptor(string name, ISmartDataType smartDataType) : base(name, null)
		{
			_SmartDataType = smartDataType;
		}

		public override bool CanResetValue(object component)
		{
			return false;
		}

		public override void ResetValue(object component)
		{
			throw new System.NotSupportedException();
		}

		public override bool ShouldSerializeValue(object component)
		{
			return false;
		}

		public override Type ComponentType 
		{
			get { return typeof(ISmartDataset); }
		}

		public override bool IsReadOnly 
		{
			get { return false; } 
		}

		public override Type PropertyType 
		{
			get 
			{ 
				if( _SmartDataType.sdType == SDType.sdTable) 
					return typeof(ISmartDataset); 
				else
					return SmartDataHelper.GetSystemType(_SmartDataType.sdType);
			}
		}

		public override void SetValue(object component, object value)
		{
			if(component is ISmartDataset)
			{
				// Table entries are child datasets and cannot be assigned; components that are not
				// datasets are ignored without error.
				if(_SmartDataType.sdType == SDType.sdTable) throw new System.NotSupportedException();

				ISmartData sd = Components.SmartBindingHelper.GetSmartData((ISmartDataset)component, this.Name);

				if(sd != null) sd.Value = value;
			}
		}

		public override object GetValue(object component)
		{
			if(component is ISmartDataset)
			{
				if(_SmartDataType.sdType == SDType.sdTable) 
					return ((ISmartDataset)component).Childs[this.Name];

				try
				{
					ISmartData sd = Components.SmartBindingHelper.GetSmartData((ISmartDataset)component, this.Name);

					if(sd != null) return sd.Value;
				}
				catch(Exception ex)
				{
					// A failing lookup yields the exception message when the property type is
					// string, otherwise null.
					if(PropertyType.Name == "String")
					{
						return ex.Message;
					}
					else
					{
						return null;
					}
				}
			}

			// Also reached when the component is not a dataset or no matching entry exists.
			return null;
		}
	}
}
