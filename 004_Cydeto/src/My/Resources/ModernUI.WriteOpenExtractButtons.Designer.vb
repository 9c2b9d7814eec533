Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class ModernUI
        
        Friend Shared ReadOnly Property tool_btn_word_list2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_list2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_list2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_list2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_lookup_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_lookup_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_lookup_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_lookup_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_lookup_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_lookup_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_lookup_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_lookup_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_lookup_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_lookup_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_prediction_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_prediction_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_prediction_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_prediction_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_prediction_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_prediction_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_prediction_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_prediction_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_word_prediction_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_word_prediction_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm_dsiabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm_dsiabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_brainstorm2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_brainstorm2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_draft2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_draft2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_outline2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_outline2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split_ON_Disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split_ON_Disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_write_split2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_write_split2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_yellow_highlighter_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_yellow_highlighter_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_yellow_highlighter_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_yellow_highlighter_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_yellow_highlighter_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_yellow_highlighter_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_yellow_highlighter_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_yellow_highlighter_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btn_zone_ON_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btn_zone_ON_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_btntoolbar_blue_highlighter_2_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_btntoolbar_blue_highlighter_2_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_divider() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_divider", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_double_focus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_double_focus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_google_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_google_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_google_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_google_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_google_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_google_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_google_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_google_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_library_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_library_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_library_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_library_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_library_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_library_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_library_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_library_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_local_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_local_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_local_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_local_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_local_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_local_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_open_local_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_open_local_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_brnstorm_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_brnstorm_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_brnstorm_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_brnstorm_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_brnstorm_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_brnstorm_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_brnstorm_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_brnstorm_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_draft_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_draft_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_draft_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_draft_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_draft_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_draft_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_draft_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_draft_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_outline_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_outline_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_outline_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_outline_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_outline_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_outline_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tool_write_outline_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tool_write_outline_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property toolbar_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolbar_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property toolbar_btn_zone_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolbar_btn_zone_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property toolbar_btn_zone_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolbar_btn_zone_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property toolbar_btn_zone_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolbar_btn_zone_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property toolbar_btn_zone_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolbar_btn_zone_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_add_bubble_note_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_add_bubble_note_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_add_bubble_note_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_add_bubble_note_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_add_bubble_note_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_add_bubble_note_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_add_bubble_note_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_add_bubble_note_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_anno_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_anno_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_anno_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_anno_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_anno_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_anno_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_anno_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_anno_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_column_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_column_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_column_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_column_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_column_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_column_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_extract_column_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_extract_column_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_fill_blank_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_fill_blank_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_fill_blank_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_fill_blank_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_fill_blank_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_fill_blank_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_fill_blank_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_fill_blank_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_head_foot_edit_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_head_foot_edit_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_head_foot_edit_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_head_foot_edit_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_head_foot_edit_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_head_foot_edit_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_head_foot_edit_disabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_head_foot_edit_disabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tools_btn_image_reader_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_btn_image_reader_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
    End Class
End Namespace
