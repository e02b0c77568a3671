''' <summary>
''' Declares an empty public class that has no fields, methods or behavior.
''' </summary>
Public Class Sys100_Res_t1

End Class
