Option Explicit On 
Option Strict On

Imports System

''' <summary>
''' An interface holds no logic, so the three object-type forms are not kept consistent. Callers
''' set each one they rely on.
''' </summary>
Public Interface IOpenedObject
    Property SAPGuid() As String
    Property ObjectType() As String
    Property ObjectTypeEnum() As BExObjects.BExObjectType
    Property ObjectTypeString() As String

    Property text() As String
    Property Techname() As String
    Property IsFolder() As Boolean
    Property UID() As String ' for saving systems
    Property AttribKey() As String  ' used to store Key (for ProviderNodes) or dynamic data (Bookmarks)
    Property AttribText() As String  ' used to store Text (for ProviderNodes) or dynamic data (Bookmarks)
End Interface
