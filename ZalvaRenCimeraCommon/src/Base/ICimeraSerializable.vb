''' <summary>
''' An object that writes itself into a SerializedObject. Each such class also has a constructor
''' New(rzSO As SerializedObject) that reads the same slots back.
''' </summary>
Public Interface ICimeraSerializable
    Function SerializeObject() As SerializedObject
End Interface
