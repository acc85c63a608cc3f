Imports com.sap.bi.et.common.BExObjects

''' <summary>The public record classes a host uses beside the dialogs.</summary>
Public Class ObjectTests

    ''' <summary>
    ''' Setting "WB" reads back as Workbook from both enum properties and as "WB" from all three
    ''' string properties; setting Query through ObjTypeEnum gives "QU".
    ''' </summary>
    <Fact>
    Public Sub OpenedObjectKeepsOneTypeUnderAllItsNames()
        Dim lObject As New OpenedObject
        lObject.ObjectType = "WB"
        Assert.Equal({BExObjectType.Workbook, BExObjectType.Workbook}, {lObject.ObjectTypeEnum, lObject.ObjTypeEnum})
        Assert.Equal({"WB", "WB", "WB"}, {lObject.ObjectTypeString, lObject.ObjType, lObject.ObjTypeString})
        lObject.ObjTypeEnum = BExObjectType.Query
        Assert.Equal("QU", lObject.ObjectType)
        ' An unknown code such as "??" gives undefined as the enum and an empty ObjTypeString.
        lObject.ObjectTypeString = "??"
        Assert.Equal({BExObjectType.undefined.ToString(), ""}, {lObject.ObjectTypeEnum.ToString(), lObject.ObjTypeString})
    End Sub

    <Fact>
    Public Sub SavedObjectAndSearchParamsAreCreatedByTheirProgIds()
        ' CreateObject finds each class by its ProgID, so these ProgIDs must be registered for the
        ' test to pass.
        Assert.IsType(Of SavedObject)(CreateObject("SavedObject_NET.SavedObject"))
        Assert.IsType(Of SearchParams)(CreateObject("SearchParams_NET.SearchParams"))
    End Sub

End Class
