''' <summary>
''' Declares a public class that has no members and no behaviour.
''' </summary>
Public Class Cls2010RasterEffects1

End Class
