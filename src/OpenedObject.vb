''' <summary>
''' Describes one opened object through IOpenedObject: its GUID, type, display text, technical name,
''' folder flag, UID and an attribute key/text pair. The type is stored once, as an enum in
''' oObjType. The four string type properties convert through BExObjectConversions on every get and
''' set, so the string and enum views cannot drift apart. ObjectTypeEnum and ObjTypeEnum read and
''' write that same field directly. The fields are Protected, so a subclass can set them without
''' going through the properties.
''' </summary>
Public Class OpenedObject : Implements IOpenedObject

    Protected oSAPGuid As String
    ''' <summary>
    ''' This is the only storage for the type; there is no string field. A string that is set and
    ''' read back passes through both conversions, so it returns what ObjType2ObjTypeString gives
    ''' for the resulting enum, which need not be the original text.
    ''' </summary>
    Protected oObjType As BExObjects.BExObjectType
    Protected otext As String
    Protected oTechname As String
    Protected oIsFolder As Boolean
    Protected oUID As String
    Protected oAttribKey As String
    Protected oAttribText As String

    Public Property SAPGuid() As String Implements IOpenedObject.SAPGuid
        Get
            Return oSAPGuid
        End Get
        Set(ByVal value As String)
            oSAPGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to ObjectTypeString in both directions, so it uses the same conversion.
    ''' </summary>
    Public Property ObjectType() As String Implements IOpenedObject.ObjectType
        Get
            Return ObjectTypeString
        End Get
        Set(ByVal value As String)
            ObjectTypeString = value
        End Set
    End Property

    Public Property ObjectTypeEnum() As BExObjects.BExObjectType Implements IOpenedObject.ObjectTypeEnum
        Get
            Return oObjType
        End Get
        Set(ByVal value As BExObjects.BExObjectType)
            oObjType = value
        End Set
    End Property

    Public Property ObjectTypeString() As String Implements IOpenedObject.ObjectTypeString
        Get
            Return BExObjects.BExObjectConversions.ObjType2ObjTypeString(oObjType)
        End Get
        Set(ByVal value As String)
            oObjType = BExObjects.BExObjectConversions.ObjTypeString2ObjectType(value)
        End Set
    End Property

    ''' <summary>
    ''' ObjType, ObjTypeEnum and ObjTypeString are not bound to IOpenedObject; they repeat the
    ''' interface properties for code that holds the class type.
    ''' </summary>
    Public Property ObjType() As String
        Get
            Return ObjectTypeString
        End Get
        Set(ByVal value As String)
            ObjectTypeString = value
        End Set
    End Property

    Public Property ObjTypeEnum() As BExObjects.BExObjectType
        Get
            Return oObjType
        End Get
        Set(ByVal value As BExObjects.BExObjectType)
            oObjType = value
        End Set
    End Property

    Public Property ObjTypeString() As String
        Get
            Return BExObjects.BExObjectConversions.ObjType2ObjTypeString(oObjType)
        End Get
        Set(ByVal value As String)
            oObjType = BExObjects.BExObjectConversions.ObjTypeString2ObjectType(value)
        End Set
    End Property

    Public Property text() As String Implements IOpenedObject.text
        Get
            Return otext
        End Get
        Set(ByVal value As String)
            otext = value
        End Set
    End Property

    Public Property Techname() As String Implements IOpenedObject.Techname
        Get
            Return oTechname
        End Get
        Set(ByVal value As String)
            oTechname = value
        End Set
    End Property

    Public Property IsFolder() As Boolean Implements IOpenedObject.IsFolder
        Get
            Return oIsFolder
        End Get
        Set(ByVal value As Boolean)
            oIsFolder = value
        End Set
    End Property

    Public Property UID() As String Implements IOpenedObject.UID
        Get
            Return oUID
        End Get
        Set(ByVal value As String)
            oUID = value
        End Set
    End Property

    Public Property AttribKey() As String Implements IOpenedObject.AttribKey
        Get
            Return oAttribKey
        End Get
        Set(ByVal value As String)
            oAttribKey = value
        End Set
    End Property

    ''' <summary>
    ''' AttribKey and AttribText are stored independently; nothing here keeps the text matching the
    ''' key.
    ''' </summary>
    Public Property AttribText() As String Implements IOpenedObject.AttribText
        Get
            Return oAttribText
        End Get
        Set(ByVal value As String)
            oAttribText = value
        End Set
    End Property
End Class
