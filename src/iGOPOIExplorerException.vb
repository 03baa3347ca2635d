''' <summary>
''' Declares an exception hierarchy rooted at iGOPOIExplorerException, an ApplicationException.
''' Callers can catch all these errors at once or by branch: the ActiveSync branch, the iGODB branch
''' with delete and insert subtypes, and one class per format such as KML, GPX, CSV or OV2. No class
''' adds members, so each one carries only its type.
''' </summary>
Public Class iGOPOIExplorerException
    Inherits ApplicationException
End Class

Public Class ActiveSyncException
    Inherits iGOPOIExplorerException
End Class

Public Class iGONotFoundException
    Inherits ActiveSyncException
End Class

Public Class iGODbCopyException
    Inherits ActiveSyncException
End Class

Public Class POIConvertException
    Inherits iGOPOIExplorerException
End Class

Public Class ExportException
    Inherits iGOPOIExplorerException
End Class

Public Class iGODBException
    Inherits iGOPOIExplorerException
End Class

Public Class iGODBDeleteException
    Inherits iGODBException
End Class

Public Class iGODBInsertException
    Inherits iGODBException
End Class

Public Class iGOKMLException
    Inherits iGOPOIExplorerException
End Class

Public Class iGOKMZException
    Inherits iGOPOIExplorerException
End Class

Public Class iGOGPXException
    Inherits iGOPOIExplorerException
End Class

Public Class iGOCSVException
    Inherits iGOPOIExplorerException
End Class

Public Class iGOOV2Exception
    Inherits iGOPOIExplorerException
End Class
