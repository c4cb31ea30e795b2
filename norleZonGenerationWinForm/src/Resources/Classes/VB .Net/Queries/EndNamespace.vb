End Namespace
