' Declares enumerations for SQL dialects, box and theme styles, and combinable corner flags.
Imports System
Imports System.Runtime.InteropServices

Public Enum SPLanguages
    TSQL
    PLSQL
End Enum

Public Enum TaskBoxStyle
    Special
    Generic
End Enum

Public Enum ThemeStyle
    NormalColor
    HomeStead
    Metallic
    Unthemed
End Enum

<Flags()> _
Friend Enum Corner As Integer
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    ''' <summary>
    ''' All sets every corner bit: 1+2+4+8 = 15.
    ''' </summary>
    All = 15
End Enum
