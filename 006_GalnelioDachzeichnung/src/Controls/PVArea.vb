Namespace Controls

    ''' <summary>
    ''' An area of modules that a module can belong to (its getParent); HasTemplate tells whether
    ''' it offers a template for the module's context menu.
    ''' </summary>
    Public Interface PVArea
        ReadOnly Property HasTemplate As Boolean
    End Interface

End Namespace
