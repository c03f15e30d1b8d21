' Stands in for RestSharp.Deserializers.JsonDeserializer, the name older RestSharp versions gave
' the JSON deserializer that RestSharp 106 keeps in RestSharp.Serialization.Json.
Namespace Global.RestSharp.Deserializers
    Friend Class JsonDeserializer
        Inherits RestSharp.Serialization.Json.JsonDeserializer
    End Class
End Namespace
