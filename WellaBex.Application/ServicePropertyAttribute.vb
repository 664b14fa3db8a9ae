''' <summary>
''' Marks a settable property as a service dependency of its class: a property of a registered
''' service type that is meant to hold that service (GCF.ServiceMap.GetService) once the object is
''' built.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public NotInheritable Class ServicePropertyAttribute
    Inherits Attribute
End Class
