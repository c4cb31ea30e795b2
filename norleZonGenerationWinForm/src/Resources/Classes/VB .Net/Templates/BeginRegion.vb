#Region " {0} {1} "
