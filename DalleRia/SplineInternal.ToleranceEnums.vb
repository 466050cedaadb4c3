' Nests three tolerance enums in the partial SplineInternal class. Members carry explicit integer
' values, with No_Class at 18 for positions and 1 for classes.
Partial Public Class SplineInternal
    Inherits SplineInherit

    Public Enum enmTolerance_Position
        M = 4
        K = 5
        J = 6
        H = 7
        G = 8
        F = 9
        No_Class = 18
    End Enum

    Public Enum enumTolerance_Class
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    Public Enum enumTolerance_ClassJIS
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

End Class
