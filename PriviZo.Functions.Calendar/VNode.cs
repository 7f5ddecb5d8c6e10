/*
 * Holds one parsed entry: a name, optional parameters and a value, with four constructors covering
 * the combinations.
 */
namespace PriviZo.Functions.Calendar
{
		/// <summary>
		/// 存储节点的值：字段名称；参数；值；
		/// </summary>
		public class VNode
		{
			public string NodeName = string.Empty;
			/// <summary>
			/// Stays null unless a constructor that takes parameters is used, whereas NodeName and
			/// NodeValue default to empty strings.
			/// </summary>
			public string[] Parameters = null;
			public string NodeValue = string.Empty;

			public VNode(string nodeName)
			{
				this.NodeName = nodeName;
			}

			public VNode(string nodeName, string[] parameters)
			{
				this.NodeName = nodeName;
				this.Parameters = parameters;
			}

			public VNode(string nodeName, string nodeValue)
			{
				this.NodeName = nodeName;
				this.NodeValue = nodeValue;
			}

			public VNode(string nodeName, string[] parameters, string nodeValue)
			{
				this.NodeName = nodeName;
				this.Parameters = parameters;
				this.NodeValue = nodeValue;
			}
		}
}
