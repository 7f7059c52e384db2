Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Images of the dialogs and the window icon, from IXRORIO_Main.resx.</summary>
    Friend Class IXRORIO_Main

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuavaVio.IXRORIO_Main", GetType(IXRORIO_Main).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property Crop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Crop"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property File_not_found() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("File_not_found"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Measurement() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Measurement"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Open() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property PDF() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PDF"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Rotate_Clockwise() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rotate_Clockwise"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Rotate_Counterclockwise() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rotate_Counterclockwise"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Trashcan() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Trashcan"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Zoom_Extents() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_Extents"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Zoom_Paper() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_Paper"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property button_orientation_landscape_off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_orientation_landscape_off"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property button_orientation_landscape_on() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_orientation_landscape_on"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property button_orientation_portrait_off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_orientation_portrait_off"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property button_orientation_portrait_on() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_orientation_portrait_on"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property language() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("language"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property orb_clipboard_blue_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("orb_clipboard_blue_3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property orb_clipboard_gray() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("orb_clipboard_gray"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property orb_open_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("orb_open_blue"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property orb_open_pdf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("orb_open_pdf"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property resize() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("resize"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property IXRORIO_Icon_16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("IXRORIO_Icon_16x16"), System.Drawing.Icon)
            End Get
        End Property

    End Class

    ''' <summary>Rainfall intensity maps shown by the drainage calculations, from RainfallMaps.resx.</summary>
    Friend Class RainfallMaps

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuavaVio.RainfallMaps", GetType(RainfallMaps).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property US_Rainfall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("US_Rainfall"), System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
