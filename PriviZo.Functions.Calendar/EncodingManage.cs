/*
 * Declares an empty class with only a parameterless constructor and no state.
 */
namespace PriviZo.Functions.Calendar
{
	public class EncodingManage
	{
		public EncodingManage()
		{

		}
	}
}
