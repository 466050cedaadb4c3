Imports System.ComponentModel

''' <summary>
''' Drop-down of AssyPosition.Mating_Assembly_Position: "None" and the other positions of the
''' current assembly.
''' </summary>
Public Class PositionList
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Exclusive standard values make the grid show a drop-down list that accepts only the listed
    ''' names.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' "None" always comes first. After it comes the name of each position in the current assembly.
    ''' The position being edited is left out, and it is matched by reference, not by name, so it
    ''' cannot be offered as its own mate. With no assembly loaded, only "None" is offered.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim colNames As New List(Of String)
        colNames.Add("None")
        Dim objMe As Object = Nothing
        ' context can be Nothing when the converter is called outside the grid, and then no
        ' position is skipped.
        If context IsNot Nothing Then objMe = context.Instance
        If Default1.objAssemblyDraviRix IsNot Nothing Then
            For Each ap As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                If ap Is objMe Then Continue For
                colNames.Add(ap.strName)
            Next
        End If
        Return New StandardValuesCollection(colNames.ToArray)
    End Function

End Class

''' <summary>
''' Drop-down of AssyPosition.Component_at_this_location: every component of the design and the
''' entry that opens the dialog for a new one.
''' </summary>
Public Class ComponentList
    Inherits StringConverter

    ''' <summary>
    ''' Fixed text offered in the list next to the component names.
    ''' </summary>
    Public Const strAddNew As String = "<add new component>"

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Lists one name for each non-null component in the design collection, in collection order,
    ''' and always appends strAddNew as the last entry.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim colNames As New List(Of String)
        For Each objGear As Object In Default1.colGears
            If objGear Is Nothing Then Continue For
            colNames.Add(CStr(objGear.strName))
        Next
        colNames.Add(strAddNew)
        Return New StandardValuesCollection(colNames.ToArray)
    End Function

End Class
