Partial Module DefaultGTX

    ''' <summary>
    ''' Builds the pinion and the gear of a legacy spur file. Each line holds one property as
    ''' name and value separated by a tab or "=", under the names CadRoutines writes into parts;
    ''' "mg" names belong to the mating gear. Returns the pinion as item 1 and the gear as item 2.
    ''' </summary>
    Public Function OpenLegacyDalnoNexSpur(ByVal mySplit() As String, ByVal FN As String) As Collection
        Dim colPinion As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim colGear As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each strLine As String In mySplit
            If strLine Is Nothing Then Continue For
            Dim intSep As Integer = strLine.IndexOfAny(New Char() {ControlChars.Tab, "="c})
            If intSep <= 0 Then Continue For
            Dim strKey As String = strLine.Substring(0, intSep).Trim
            Dim strValue As String = strLine.Substring(intSep + 1).Trim
            If strKey.StartsWith("mg") Then
                colGear(strKey.Substring(2)) = strValue
            Else
                colPinion(strKey) = strValue
                If Not colGear.ContainsKey(strKey) Then colGear(strKey) = strValue
            End If
        Next

        Dim objPinion As New Spur(FN & "_Pinion")
        Dim objGear As New Spur(FN & "_Gear")
        frmCadEditModels.ApplyCustomInfo(objPinion, colPinion)
        frmCadEditModels.ApplyCustomInfo(objGear, colGear)

        Dim myCollection As New Collection
        myCollection.Add(objPinion)
        myCollection.Add(objGear)
        Return myCollection
    End Function

End Module
