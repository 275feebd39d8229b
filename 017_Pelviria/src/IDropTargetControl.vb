''' <summary>
''' What an OLE drop target (FileDropTarget) tells the object that registered it as a drag passes
''' over and lands: enter, over, leave, drop, and Activate to bring its window forward.
''' </summary>
Public Interface IDropTargetControl
    Sub Activate()
    Sub DragDrop()
    Sub DragEnter(ByVal filename As String)
    Sub DragLeave()
    Sub DragOver()
End Interface

''' <summary>Raised with the bytes of a dropped file, attachment or embedded object.</summary>
Public Delegate Sub DroppedByteArrayAvailableHandler(ByVal sender As Object, ByVal filename As String, ByVal data As Byte())

''' <summary>Raised with the dropped files: an ArrayList of FileDropTarget.DroppedFile.</summary>
Public Delegate Sub DroppedFilesAvailableHandler(ByVal sender As Object, ByVal DroppedFilesArrayList As ArrayList)
