''' <summary>
''' Carries one saved object's texts, technical names, role, role path and properties as strings,
''' plus an Overwritten flag, under a COM ProgId, with no logic.
''' </summary>
<System.Runtime.InteropServices.ProgId("SavedObject_NET.SavedObject")> Public Class SavedObject
	Public TreeID As String
	Public text As String
       Public Techname As String
       Public Node As String
	Public Role As String
	Public Overwritten As Boolean
	Public iViewText As String
       Public iViewTechname As String
	Public PathRole As String
	Public Properties As String
End Class
