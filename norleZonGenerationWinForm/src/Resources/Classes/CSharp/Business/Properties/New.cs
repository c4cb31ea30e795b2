		// The parameterless constructor of the data class is used.
