Namespace My.Resources

    Partial Friend Class ModernUI

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_green_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_green_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_purple_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_purple_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_purple_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_purple_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_purple_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_purple_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_purple_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_purple_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_red_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_red_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_red_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_red_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_red_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_red_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_red_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_red_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_yellow_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_yellow_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_yellow_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_yellow_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_yellow_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_yellow_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_dark_yellow_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_dark_yellow_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_light_gray_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_light_gray_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_light_gray_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_light_gray_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_light_gray_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_light_gray_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_light_gray_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_light_gray_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_red_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_red_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_red_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_red_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_red_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_red_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_red_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_red_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_teal_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_teal_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_teal_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_teal_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_teal_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_teal_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_teal_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_teal_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_white_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_white_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_white_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_white_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_white_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_white_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_color_white_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_color_white_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_text_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_text_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_black_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_black_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_black_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_black_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_black_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_black_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_blue_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_blue_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_blue_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_blue_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_blue_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_blue_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_blue_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_blue_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_blue_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_blue_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_blue_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_blue_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_gray_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_gray_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_gray_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_gray_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_gray_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_gray_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_green_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_green_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_green_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_green_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_green_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_green_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_purple_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_purple_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_purple_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_purple_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_purple_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_purple_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_red_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_red_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_red_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_red_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_red_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_red_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_yellow_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_yellow_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_yellow_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_yellow_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_dark_yellow_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_dark_yellow_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_granite_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_granite_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_granite_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_granite_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_granite_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_granite_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_gray_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_gray_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_gray_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_gray_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_gray_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_gray_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_green_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_green_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_green_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_green_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_green_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_green_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_blue_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_blue_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_blue_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_blue_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_blue_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_blue_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_gray_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_gray_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_gray_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_gray_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_light_gray_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_light_gray_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_peach_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_peach_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_peach_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_peach_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_peach_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_peach_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_pink_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_pink_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_pink_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_pink_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_pink_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_pink_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_purple_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_purple_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_purple_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_purple_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_purple_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_purple_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_red_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_red_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_red_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_red_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_red_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_red_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_rose_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_rose_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_rose_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_rose_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_rose_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_rose_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_sky_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_sky_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_sky_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_sky_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_sky_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_sky_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_slate_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_slate_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property tool_btn_toolbar_bg_color_slate_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_toolbar_bg_color_slate_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
