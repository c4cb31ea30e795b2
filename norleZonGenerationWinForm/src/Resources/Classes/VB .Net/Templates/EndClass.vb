    End Class
End Namespace
