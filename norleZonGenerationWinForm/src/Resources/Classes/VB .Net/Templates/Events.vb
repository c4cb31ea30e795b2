        Public Event Saved(ByVal sender As Object, ByVal e As System.EventArgs)
