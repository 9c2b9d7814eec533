Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class ModernUI
        
        Friend Shared ReadOnly Property tool_btn_draft2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_draft2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_draft2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_draft2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_erase_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_erase_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_erase0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_erase0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_erase1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_erase1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_erase2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_erase2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_erase2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_erase2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_fill_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_fill_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_fill_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_fill_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_fill_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_fill_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_fill_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_fill_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_fill_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_fill_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_footer_text_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_footer_text_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_footer_text_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_footer_text_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_footer_text_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_footer_text_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_footer_text_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_footer_text_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_footer_text_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_footer_text_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_gray_highlighter_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_gray_highlighter_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_gray_highlighter_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_gray_highlighter_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_gray_highlighter_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_gray_highlighter_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_gray_highlighter_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_gray_highlighter_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_green_highlighter_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_green_highlighter_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_green_highlighter_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_green_highlighter_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_green_highlighter_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_green_highlighter_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_green_highlighter_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_green_highlighter_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_green_highlighter_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_green_highlighter_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_head_foot_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_head_foot_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_highlighter_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_highlighter_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_highlighter_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_highlighter_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_highlighter_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_highlighter_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_italic2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_italic2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_link_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_link_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_link_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_link_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_link_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_link_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_link_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_link_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_link_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_link_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_multiple_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_multiple_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_multiple_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_multiple_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_multiple_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_multiple_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_multiple_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_multiple_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_multiple_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_multiple_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_new_page_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_new_page_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_new_page_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_new_page_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_new_page_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_new_page_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_new_page_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_new_page_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_new_page_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_new_page_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_note_snippets_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_note_snippets_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_note_snippets0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_note_snippets0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_note_snippets1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_note_snippets1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_note_snippets2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_note_snippets2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_note_snippets2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_note_snippets2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_notes_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_notes_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_notes_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_notes_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_notes_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_notes_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_notes_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_notes_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_notes_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_notes_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_open_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_open_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_open_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_open_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_open_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_open_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_open_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_open_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_orange_highlighter_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_orange_highlighter_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_orange_highlighter_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_orange_highlighter_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_orange_highlighter_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_orange_highlighter_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_orange_highlighter_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_orange_highlighter_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_orange_highlighter_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_orange_highlighter_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_text_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_text_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_text_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_text_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_text_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_text_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_text_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_text_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_outline_text_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_outline_text_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_center2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_center2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_left2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_left2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_right_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_right_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_right_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_right_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_right_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_right_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_paragraph_right0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_paragraph_right0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
    End Class
End Namespace
