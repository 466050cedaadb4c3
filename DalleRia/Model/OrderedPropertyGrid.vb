Imports System.ComponentModel

Namespace OrderedPropertyGrid

    ''' <summary>
    ''' Shows the properties of an object in the property grid sorted by their PropertyOrder
    ''' attribute; properties without one follow, by name.
    ''' </summary>
    Public Class PropertySorter
        Inherits ExpandableObjectConverter

        ''' <summary>
        ''' Returning True makes the property grid ask GetProperties for the property list, which is
        ''' what lets the sorting below take effect.
        ''' </summary>
        Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Pairs every property the type descriptor reports with its PropertyOrder value, sorts the
        ''' pairs by order and then by name, and passes the resulting name array to
        ''' PropertyDescriptorCollection.Sort. For example, B with order 2, A with no attribute and
        ''' C with order 0 come out as C, B, A.
        ''' </summary>
        Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(value, attributes)
            Dim orderedProperties As New List(Of KeyValuePair(Of Integer, String))
            For Each pd As PropertyDescriptor In pdc
                Dim attribute As Attribute = pd.Attributes(GetType(PropertyOrderAttribute))
                If attribute IsNot Nothing Then
                    orderedProperties.Add(New KeyValuePair(Of Integer, String)(CType(attribute, PropertyOrderAttribute).Order, pd.Name))
                Else
                    ' Integer.MaxValue puts unmarked properties after every marked one, and the
                    ' name sort then orders them among themselves.
                    orderedProperties.Add(New KeyValuePair(Of Integer, String)(Integer.MaxValue, pd.Name))
                End If
            Next
            ' Equal orders fall back to an ordinal name comparison, so uppercase sorts before
            ' lowercase: "Zed" comes before "alpha".
            Dim names As String() = orderedProperties.OrderBy(Function(p) p.Key).ThenBy(Function(p) p.Value, StringComparer.Ordinal).Select(Function(p) p.Value).ToArray()
            Return pdc.Sort(names)
        End Function

    End Class

    ''' <summary>
    ''' Place of a property in the property grid (lower first).
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class PropertyOrderAttribute
        Inherits Attribute

        Private ReadOnly m_intOrder As Integer

        Public Sub New(ByVal order As Integer)
            m_intOrder = order
        End Sub

        Public ReadOnly Property Order As Integer
            Get
                Return m_intOrder
            End Get
        End Property

    End Class

End Namespace
