		// Objects are loaded by key ({1}) through the data class constructor.
