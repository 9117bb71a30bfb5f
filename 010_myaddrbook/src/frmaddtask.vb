''' <summary>
''' A new contact: the edit form on a new contact id. Saving writes its data file and adds its row
''' to each index file (frmedittask's update functions add the row of an id they do not find).
''' </summary>
Public Class frmaddtask
    Inherits frmedittask

    Public Sub New()
        MyBase.New()
        propInfo.szId = GUID()
    End Sub
End Class
