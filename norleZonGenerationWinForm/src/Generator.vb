Namespace Global.norleZo.Generator

    ''' <summary>
    ''' Errors met while analyzing or generating, shown in the Error Log. Worker threads add to it
    ''' while the main window reads it, so the list is synchronized.
    ''' </summary>
    Public Class ErrorLog
        Public Shared Messages As ArrayList = ArrayList.Synchronized(New ArrayList)
    End Class

    ''' <summary>
    ''' Warnings met while analyzing or generating, shown in the Message Log.
    ''' </summary>
    Public Class MessageLog
        Public Shared Messages As ArrayList = ArrayList.Synchronized(New ArrayList)
    End Class

End Namespace
