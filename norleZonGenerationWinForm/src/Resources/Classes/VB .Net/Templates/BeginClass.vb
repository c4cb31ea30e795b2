Namespace {2}
    Public Class [{0}]
        Inherits Base.DataAccess
        Implements Interfaces.{3}

