' Collects property values passed to Store and reports through CanUndo whether any have been
' collected.
Option Explicit On
Namespace Global.DraviRix

Public Class UnDo
    Private redoStack As New Microsoft.VisualBasic.Collection
    Private undoStack As New Microsoft.VisualBasic.Collection
    Private objParent As Object

    Public ReadOnly Property CanUndo As Boolean
        Get
            ' False until Store has been called at least once.
            If undoStack.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Sub Store(ByVal propName As String, ByVal propVal As Object)
        Dim objValue As Object
        objValue = propVal
        ' Each call appends, so duplicate values stay as separate entries.
        undoStack.Add(objValue)
    End Sub
    Public Sub Undo()
    End Sub
End Class
End Namespace
