/*
 * Names the eighteen resource tables, T_RESOURCE_01 to T_RESOURCE_18, each as a pair of constants:
 * the table name as written and the same name in lower case. They are compile-time strings, so
 * they can serve as switch case labels.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Names of the resource tables (ResourcesHelper); the Lower names are compared with lower-cased schema names.
	/// </summary>
	public class ResourceTemplate
	{
		/// <summary>
		/// The private constructor stops instances; every member is a const read through the type
		/// name.
		/// </summary>
		private ResourceTemplate()
		{
		}

		/// <summary>
		/// Each Lower constant must equal its partner with ToLower applied; changing one without
		/// the other breaks the match against lower-cased schema names.
		/// </summary>
		public const string ResourceTable01 = "T_RESOURCE_01";
		public const string ResourceTable01Lower = "t_resource_01";
		public const string ResourceTable02 = "T_RESOURCE_02";
		public const string ResourceTable02Lower = "t_resource_02";
		public const string ResourceTable03 = "T_RESOURCE_03";
		public const string ResourceTable03Lower = "t_resource_03";
		public const string ResourceTable04 = "T_RESOURCE_04";
		public const string ResourceTable04Lower = "t_resource_04";
		public const string ResourceTable05 = "T_RESOURCE_05";
		public const string ResourceTable05Lower = "t_resource_05";
		public const string ResourceTable06 = "T_RESOURCE_06";
		public const string ResourceTable06Lower = "t_resource_06";
		public const string ResourceTable07 = "T_RESOURCE_07";
		public const string ResourceTable07Lower = "t_resource_07";
		public const string ResourceTable08 = "T_RESOURCE_08";
		public const string ResourceTable08Lower = "t_resource_08";
		public const string ResourceTable09 = "T_RESOURCE_09";
		public const string ResourceTable09Lower = "t_resource_09";
		public const string ResourceTable10 = "T_RESOURCE_10";
		public const string ResourceTable10Lower = "t_resource_10";
		public const string ResourceTable11 = "T_RESOURCE_11";
		public const string ResourceTable11Lower = "t_resource_11";
		public const string ResourceTable12 = "T_RESOURCE_12";
		public const string ResourceTable12Lower = "t_resource_12";
		public const string ResourceTable13 = "T_RESOURCE_13";
		public const string ResourceTable13Lower = "t_resource_13";
		public const string ResourceTable14 = "T_RESOURCE_14";
		public const string ResourceTable14Lower = "t_resource_14";
		public const string ResourceTable15 = "T_RESOURCE_15";
		public const string ResourceTable15Lower = "t_resource_15";
		public const string ResourceTable16 = "T_RESOURCE_16";
		public const string ResourceTable16Lower = "t_resource_16";
		public const string ResourceTable17 = "T_RESOURCE_17";
		public const string ResourceTable17Lower = "t_resource_17";
		public const string ResourceTable18 = "T_RESOURCE_18";
		/// <summary>
		/// The numbers are zero-padded to two digits, so an ordinal sort of these names keeps
		/// numeric order, putting 09 before 10.
		/// </summary>
		public const string ResourceTable18Lower = "t_resource_18";
	}
}
