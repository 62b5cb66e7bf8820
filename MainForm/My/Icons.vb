Namespace My.Resources

    ' The images of the menus and tool bars (Icons). The art is not in the sources: each image is
    ' one shared blank 16x16 placeholder.
    Friend Module Icons
        ''' <summary>
        ''' Blank is created once, when the module is first used, and every property below returns
        ''' this same Bitmap object. Drawing on or disposing the image taken from any one property
        ''' therefore changes or breaks all the others, so callers must not dispose it and must
        ''' clone it before drawing on it. A new 16 by 16 Bitmap starts with every pixel fully
        ''' transparent.
        ''' </summary>
        Private ReadOnly Blank As New System.Drawing.Bitmap(16, 16)

        ''' <summary>
        ''' A module's field initializers run in declaration order, so Blank must stay declared
        ''' above these properties. If it were moved below them, each property would be initialized
        ''' while Blank is still Nothing and would keep Nothing. Being ReadOnly, a property holds
        ''' the reference it took at start-up and cannot be set from outside the module.
        ''' </summary>
        Friend ReadOnly Property AreaSection As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property AreaSlab As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Beam As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Brace As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Column As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property CompBeamPref As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property DesignAuto As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property DesignResults As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property DesingSelected As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property ISO As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Import As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property ObjectLabel As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Object_Select As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Parallel As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Perspective As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Point As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Save As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property SelectLine As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property SideView As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Sphere As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Sphere2 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Sphere3 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property Tools As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property TopView As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property actions As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property actions_2 As System.Drawing.Bitmap = Blank
        ''' <summary>
        ''' A size suffix in a name does not change the image: arrowdown_24, print24 and the other
        ''' names ending in 24 also return the 16 by 16 Blank. A control that lays out by image size
        ''' gets 16 pixels for them.
        ''' </summary>
        Friend ReadOnly Property arrowdown_24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property arrowup_24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property close_window_24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property cross_24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property edit24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property lock24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property mdi_cascade24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property new_logo_2 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property open_document24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property pan As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property print24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property prop24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property refresh_doc24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property rotate As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property select24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property select24_inv As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property select_hand_inv_24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property unlock24 As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property zoom As System.Drawing.Bitmap = Blank
        Friend ReadOnly Property zoomwindow24 As System.Drawing.Bitmap = Blank
    End Module
End Namespace
