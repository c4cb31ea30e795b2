		private {1} _{0} = new {1}();
