#End Region
