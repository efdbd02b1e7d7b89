''' <summary>
''' Declares an empty module that holds no fields, methods or behavior.
''' </summary>
Module ModDefDépass


End Module
