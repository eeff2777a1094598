Friend Module EnumExtensions

    'Get the text (or arbitrary text data) associated with the provided enum value. 
    <Runtime.CompilerServices.Extension> _
    Public Function ToText(ByVal value As [Enum], ByVal attribute As HelpTextElementAttributes) As String

        'Get the field so we can access the custom attributes attached to the enum value.
        Dim field As System.Reflection.FieldInfo = value.[GetType]().GetField(value.ToString())

        ' GetField finds nothing for values without a single named member, such as combined flags
        ' or undefined numbers. Those fall back to the enum's ToString text.
        If field IsNot Nothing Then
            'Retrieve the StringValue attribute so we can access the list of text (text data).
            Dim attributes() As Object = field.GetCustomAttributes(GetType(TextStringAttribute), False)

            ' With no attribute, the enum name is returned. With the attribute but too short an
            ' array, an empty string is returned instead.
            If attributes IsNot Nothing AndAlso attributes.Length > 0 Then

                'Access the custom attribute.
                Dim ts As TextStringAttribute = DirectCast(attributes(0), TextStringAttribute)

                'Does the index exist?
                If ts.Description.Length > attribute Then

                    'Return the help text.
                    Return ts.Description(attribute)
                Else

                    'Nothing exists so return an empty string. The default help text has not been used.
                    Return String.Empty
                End If
            End If
        End If

        'Return the enum value as a string.
        Return value.ToString()
    End Function
End Module
