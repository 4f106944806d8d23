Option Strict On
Option Explicit On

Namespace My.Resources

    'The project's images (My/Resources.resx), read through one resource manager.
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Shapester.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property add_soldermask_to_board_outline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_soldermask_to_board_outline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add_soldermask_to_contour() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_soldermask_to_contour", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chamfer_corner() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chamfer_corner", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property convert_plane_to_conductive_area() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("convert_plane_to_conductive_area", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fill_space_with_plane() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fill_space_with_plane", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property full_layer_soldermask_clearance() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("full_layer_soldermask_clearance", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_adjacent_layer_plane_clearance() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_adjacent_layer_plane_clearance", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_conductive_shape_from_polygon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_conductive_shape_from_polygon1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_plane_from_gnd_pads() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_plane_from_gnd_pads", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_plane_obstruct() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_plane_obstruct", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_plane_shape() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_plane_shape", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property make_soldermask_clearance() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("make_soldermask_clearance", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property radius_corner() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("radius_corner", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property trim_planes_to_board_outline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("trim_planes_to_board_outline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
