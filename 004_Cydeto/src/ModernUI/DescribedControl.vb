' Lays out an optional control on the left with a vertical stack of auto-sized text labels to its
' right, all inside the control's Padding. The labels live in an inner top-down FlowLayoutPanel,
' while the left control is a direct child. GetPreferredSize and the nested layout engine read the
' same Padding, Spacing and left-control size, so measured and arranged sizes agree. Assigning
' LeftControl swaps the child and runs one layout pass.
Imports System.Windows.Forms.Layout

Namespace ModernUI
Public Class DescribedControl
    Inherits UserControl

    ''' <summary>
    ''' Inner panel that stacks the labels top-down without wrapping; it is created once in the
    ''' constructor and kept for the control's lifetime.
    ''' </summary>
    Private m_TextPanel As FlowLayoutPanel
    Private m_LeftControl As Control = Nothing

    Public Sub New()
        m_TextPanel = New FlowLayoutPanel With {
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False
        }
        Controls.Add(m_TextPanel)
    End Sub

    ''' <summary>
    ''' Horizontal gap in pixels between the left control and the text panel. Both GetPreferredSize
    ''' and the layout engine use it, and neither applies it when there is no left control.
    ''' </summary>
    Public Property Spacing As Integer

    Public Property LeftControl As Control
        Get
            Return m_LeftControl
        End Get
        Set(value As Control)
            ' Layout is suspended while the old control is removed and the new one added, so
            ' ResumeLayout(True) runs a single layout pass for the swap instead of one per change.
            SuspendLayout()

            If m_LeftControl IsNot Nothing Then
                Controls.Remove(m_LeftControl)
            End If
            m_LeftControl = value
            Controls.Add(m_LeftControl)

            ResumeLayout(True)
        End Set
    End Property

    ''' <summary>
    ''' Returns the inner panel's live collection, so callers can add or remove labels directly
    ''' without going through AddText.
    ''' </summary>
    Public ReadOnly Property RightLabels As Control.ControlCollection
        Get
            Return m_TextPanel.Controls
        End Get
    End Property

    Public Sub AddText(text As String, font As Font, textColor As Color)
        Dim textLabel As New Label() With {
            .Text = text,
            .Font = font,
            .ForeColor = textColor,
            .AutoSize = True
        }
        m_TextPanel.Controls.Add(textLabel)
    End Sub

    ''' <summary>
    ''' Without a left control, the size is the text panel's preferred size plus Padding. With one,
    ''' the text is measured in the proposed size minus the left control and placed beside it.
    ''' Example: a 32x32 left control, Spacing 8, Padding 4 on each side and text measuring 100x40
    ''' give 32+8+100+8 = 148 wide and max(32,40)+8 = 48 high.
    ''' </summary>
    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        If m_LeftControl Is Nothing Then
            Dim textSize = m_TextPanel.GetPreferredSize(proposedSize)
            Return New Size(textSize.Width + Padding.Horizontal,
                            textSize.Height + Padding.Vertical)
        Else
            Dim proposedSizeForText As Size = New Size(proposedSize.Width - m_LeftControl.Width,
                                                      proposedSize.Height - m_LeftControl.Height)
            Dim textSize = m_TextPanel.GetPreferredSize(proposedSizeForText)

            Return New Size(m_LeftControl.Width + Spacing + textSize.Width + Padding.Horizontal,
                            Math.Max(m_LeftControl.Height, textSize.Height) + Padding.Vertical)
        End If
    End Function

    Public Overrides ReadOnly Property LayoutEngine As System.Windows.Forms.Layout.LayoutEngine
        Get
            ' A new engine instance is returned on each read; it holds no state, so every instance
            ' lays out the same way.
            Return New ItemTextBoxLayoutEngine
        End Get
    End Property

    Private Class ItemTextBoxLayoutEngine
        Inherits LayoutEngine

        Public Overrides Function Layout(container As Object, layoutEventArgs As LayoutEventArgs) As Boolean
            Dim holder = DirectCast(container, DescribedControl)
            If holder.m_LeftControl IsNot Nothing Then
                ' The left control is centred vertically within the padded area. At Height 48,
                ' Padding 4 all round and a 32-high left control, Top = 4 + (48-8-32)/2 = 8.
                holder.m_LeftControl.Left = holder.Padding.Left
                holder.m_LeftControl.Top = holder.Padding.Top + CInt((holder.Height -
                                                                      holder.Padding.Vertical -
                                                                      holder.m_LeftControl.Height) / 2)

                holder.m_TextPanel.Left = holder.Padding.Left + holder.m_LeftControl.Width + holder.Spacing

                ' The text panel gets the width left after padding, the left control and Spacing.
                ' Its height is the padded control height.
                Dim proposedSizeForText As Size =
                    New Size(holder.Width - holder.Padding.Horizontal - holder.m_LeftControl.Width - holder.Spacing,
                             holder.Height - holder.Padding.Vertical)

                holder.m_TextPanel.Top = holder.Padding.Top
                holder.m_TextPanel.Width = proposedSizeForText.Width
                holder.m_TextPanel.Height = proposedSizeForText.Height
            Else
                ' With no left control, the text panel fills the whole padded area.
                holder.m_TextPanel.Top = holder.Padding.Top
                holder.m_TextPanel.Left = holder.Padding.Left
                holder.m_TextPanel.Width = holder.Width - holder.Padding.Horizontal
                holder.m_TextPanel.Height = holder.Height - holder.Padding.Vertical
            End If

            ' False tells the parent that this layout does not require the parent to lay itself
            ' out again.
            Return False
        End Function
    End Class
End Class
End Namespace
