		public new {1} {0} {{
			get {{
				return ({1})base.{0};
			}}
		}}
