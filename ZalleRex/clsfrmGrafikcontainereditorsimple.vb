''' <summary>
''' Declares a class with no base type and no members in this code.
''' </summary>
Public Class clsfrmGrafikcontainereditorsimple

End Class
