''' <summary>
''' Declares a public class with no members, fields, state or behavior of its own.
''' </summary>
Public Class TwTinTransform

End Class
