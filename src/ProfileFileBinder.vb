Imports System.Runtime.Serialization

''' <summary>
''' Lets the profile file name only the types that saved profiles are made of: the VB Collection,
''' the object library's own types, and the culture data (System.Globalization, System.Guid) that
''' the framework's Collection keeps with it. Any other type stops the read before it is made.
''' </summary>
Friend Class ProfileFileBinder
    Inherits SerializationBinder

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Dim found As Type = Nothing
        Select Case New Reflection.AssemblyName(assemblyName).Name
            Case GetType(Collection).Assembly.GetName().Name
                If typeName = GetType(Collection).FullName Then found = GetType(Collection)
            Case GetType(ObjLib.GlobalSettingsStructure).Assembly.GetName().Name
                found = GetType(ObjLib.GlobalSettingsStructure).Assembly.GetType(typeName)
            Case GetType(Object).Assembly.GetName().Name
                If typeName.StartsWith("System.Globalization.") OrElse typeName = GetType(Guid).FullName Then found = GetType(Object).Assembly.GetType(typeName)
        End Select
        If found Is Nothing OrElse found.IsGenericType Then Throw New SerializationException("The profile file names a type that profiles do not hold: " & typeName)
        Return found
    End Function
End Class
