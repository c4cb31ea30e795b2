namespace {0}
{{
	/// <summary>
	/// Business class over the data class {2}. This file is generated once; add business rules here.
	/// </summary>
	public class {1} : {2}
	{{
{3}
	}}
}}
