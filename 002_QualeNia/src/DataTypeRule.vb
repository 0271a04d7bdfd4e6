''' <summary>
''' Plain holder of four Boolean settings; it has no behaviour.
''' </summary>
Public Class DataTypeRule
    Public Property AllowDefault As Boolean
    Public Property AllowLength As Boolean
    Public Property AllowAutoIncrement As Boolean
    Public Property AllowFlags As Boolean
End Class
