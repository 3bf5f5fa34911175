Namespace Interfaces
    ''' <summary>
    ''' Tell the object to Save and Load from a Array which we can save to the database.
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface SOSerializeDeserialize
        ''' <summary>
        ''' LoadObjectData takes back the Array that SaveObjectData produced and returns an Object.
        ''' </summary>
        Function SaveObjectData() As System.Array
        Function LoadObjectData(ByVal PersistedData As System.Array) As Object
    End Interface


End Namespace
