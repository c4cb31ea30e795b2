namespace {0}
{{
	/// <summary>
	/// Business collection over {2}. Only the generated region is rewritten when generating again.
	/// </summary>
	public class {1} : {2}
	{{
		// #Region " nGeneration 1.0 Generated Code "
		public {1}() : base() {{
		}}
		// #End Region
	}}
}}
