namespace {0}
{{
	/// <summary>
	/// Makes the data layer create the business classes. The business classes call Register first.
	/// </summary>
	public class ActivatorTypes
	{{
		public static void Register()
		{{
{1}		}}
	}}
}}
