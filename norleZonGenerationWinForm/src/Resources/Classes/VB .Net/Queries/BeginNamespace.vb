Namespace {0}.Queries
