' Stands in for the POS maker's pRoMiSeProgramProperty library, which can't be had.
' The property list is the DataTable of ProgramProperty rows (PropertyID, PropertyValue, PropertyTextValue)
' that the clsUtilData loaders put in POSProgramPropertyList; an absent property gives the default.
Namespace pRoMiSeProgramProperty

    Public NotInheritable Class ProgramPropertyFunction
        Public Shared Function GetProgramPropertyValue(ByVal propertyList As Object, ByVal propertyID As Integer, ByVal defaultValue As Integer) As Integer
            Dim row As DataRow = FindProperty(propertyList, propertyID, "PropertyValue")
            If row Is Nothing Then Return defaultValue
            Return CInt(row("PropertyValue"))
        End Function

        Public Shared Function GetProgramPropertyTextValue(ByVal propertyList As Object, ByVal propertyID As Integer, ByVal defaultValue As String) As String
            Dim row As DataRow = FindProperty(propertyList, propertyID, "PropertyTextValue")
            If row Is Nothing Then Return defaultValue
            Return CStr(row("PropertyTextValue"))
        End Function

        ''' <summary>The row of propertyID whose valueColumn is set, or Nothing.</summary>
        Private Shared Function FindProperty(ByVal propertyList As Object, ByVal propertyID As Integer, ByVal valueColumn As String) As DataRow
            Dim dt As DataTable = TryCast(propertyList, DataTable)
            If dt Is Nothing OrElse Not dt.Columns.Contains("PropertyID") OrElse Not dt.Columns.Contains(valueColumn) Then Return Nothing
            For Each row As DataRow In dt.Rows
                If Not IsDBNull(row("PropertyID")) AndAlso CInt(row("PropertyID")) = propertyID AndAlso Not IsDBNull(row(valueColumn)) Then Return row
            Next
            Return Nothing
        End Function
    End Class

End Namespace
