using System;
using System.ComponentModel;

namespace Infragistics.Win.DataVisualization
{
	/// <summary>
	/// A control that holds a component licence.
	/// </summary>
	public interface IUltraLicensedComponent
	{
		/// <summary>The licence granted to the control.</summary>
		UltraLicense License { get; }
	}

	/// <summary>
	/// Names the product whose licence a control needs.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class)]
	public sealed class UltraLicenseAttribute : Attribute
	{
		/// <summary>Names the licensed product.</summary>
		public UltraLicenseAttribute(string productName)
		{
			this.ProductName = productName;
		}

		/// <summary>The licensed product.</summary>
		public string ProductName { get; private set; }
	}

	/// <summary>
	/// A component licence granted for a saved licence key.
	/// </summary>
	public class UltraLicense : License
	{
		private readonly string key;

		internal UltraLicense(Type licensedType, string key)
		{
			this.LicensedType = licensedType;
			this.key = key;
		}

		/// <summary>The licensed control type.</summary>
		public Type LicensedType { get; private set; }

		/// <summary>The licence key.</summary>
		public override string LicenseKey
		{
			get { return this.key; }
		}

		/// <summary>Releases the licence.</summary>
		public override void Dispose()
		{
		}
	}

	/// <summary>
	/// Grants a licence only where the licence context holds a saved key for the control;
	/// otherwise it refuses, and LicenseManager.Validate throws a LicenseException.
	/// </summary>
	public class UltraLicenseProvider : LicenseProvider
	{
		/// <summary>Returns the licence for the saved key, or null when none is saved.</summary>
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			string key = context == null ? null : context.GetSavedLicenseKey(type, null);
			if (string.IsNullOrEmpty(key))
			{
				return null;
			}
			return new UltraLicense(type, key);
		}
	}
}
