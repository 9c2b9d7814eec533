' Arranges a ribbon bar in three sections: tabs packed from the left edge, a row of center
' controls centred in the full width when there is room, and an optional menu on the right. The
' Add and Set methods both record a control in the ribbon's lists and add it as a child. The
' layout engine reads those lists, first computing each section's width and then positioning every
' section from those widths. Hidden controls take no space.
Imports System.Windows.Forms.Layout

Namespace ModernUI
Public Class Ribbon
    Inherits UserControl

    ''' <summary>
    ''' Tabs and center controls are kept in the order they were added, and that order is their
    ''' left-to-right order.
    ''' </summary>
    Private m_Tabs As New List(Of Control)
    Private m_CenterControls As New List(Of Control)
    Private m_Menu As MenuStrip = Nothing

    Public Property SpaceBetweenTabs As Integer
    Public Property SpaceBetweenSections As Integer
    Public Property SpaceBetweenButtons As Integer

    Public Sub AddLeftTab(tab As Control)
        m_Tabs.Add(tab)
        Me.Controls.Add(tab)
    End Sub

    Public Sub AddCenterControl(button As Control)
        m_CenterControls.Add(button)
        Me.Controls.Add(button)
    End Sub

    Public Sub SetMenu(menu As MenuStrip)
        m_Menu = menu
        Me.Controls.Add(menu)
    End Sub

    Public Overrides ReadOnly Property LayoutEngine As LayoutEngine
        Get
            Return New RibbonLayoutEngine
        End Get
    End Property

    Public Class RibbonLayoutEngine
        Inherits LayoutEngine

        Public Overrides Function Layout(container As Object, layoutEventArgs As LayoutEventArgs) As Boolean
            Dim ribbon = DirectCast(container, Ribbon)

            Dim leftSectionWidth As Integer = CalculateLeftSectionWidth(ribbon)
            Dim centerSectionWidth As Integer = CalculateCenterSectionWidth(ribbon)
            Dim rightSectionWidth As Integer = CalculateRightSectionWidth(ribbon)

            LayoutLeftSection(ribbon, leftSectionWidth, centerSectionWidth, rightSectionWidth)
            LayoutCenterSection(ribbon, leftSectionWidth, centerSectionWidth, rightSectionWidth)
            LayoutRightSection(ribbon, leftSectionWidth, centerSectionWidth, rightSectionWidth)

            Return False
        End Function

        Private Shared Sub LayoutLeftSection(ribbon As Ribbon, leftSectionWidth As Integer, centerSectionWidth As Integer, rightSectionWidth As Integer)
            Dim left As Integer = 0
            For Each tab As Control In ribbon.m_Tabs
                If tab.Visible Then
                    tab.Left = left
                    left += tab.Width + ribbon.SpaceBetweenTabs
                    ' Tabs are bottom-aligned to the ribbon.
                    tab.Top = ribbon.Height - tab.Height
                End If
            Next
        End Sub

        Private Shared Sub LayoutCenterSection(ribbon As Ribbon, leftSectionWidth As Integer, centerSectionWidth As Integer, rightSectionWidth As Integer)
            ' The center row is first centred in the full ribbon width, then pushed right if it
            ' would overlap the tabs, or left if it would overlap the menu. With Width 1000, left
            ' 200, center 300, right 150 and SpaceBetweenSections 20, the ideal start of 350 is
            ' kept. With Width 600 the ideal start is 150, which is below 220, so the row starts
            ' at 220. The left-section check wins when both overlaps apply.
            Dim idealStartX As Integer = CInt((ribbon.Width - centerSectionWidth) / 2)

            Dim idealEndX As Integer = idealStartX + centerSectionWidth
            Dim endXForRightSection As Integer = ribbon.Width - rightSectionWidth

            Dim startX As Integer
            If idealStartX < leftSectionWidth + ribbon.SpaceBetweenSections Then
                startX = leftSectionWidth + ribbon.SpaceBetweenSections
            ElseIf idealEndX > endXForRightSection - ribbon.SpaceBetweenSections Then
                startX = Math.Max(leftSectionWidth + ribbon.SpaceBetweenSections,
                                  endXForRightSection - ribbon.SpaceBetweenSections -
                                      centerSectionWidth)
            Else
                startX = idealStartX

            End If

            For Each button In ribbon.m_CenterControls
                If button.Visible Then
                    button.Left = startX
                    startX += button.Width + ribbon.SpaceBetweenButtons
                    ' Each center control is centred vertically in the ribbon.
                    button.Top = CInt((ribbon.Height - button.Height) / 2)
                End If
            Next
        End Sub

        Private Shared Sub LayoutRightSection(ribbon As Ribbon, leftSectionWidth As Integer, centerSectionWidth As Integer, rightSectionWidth As Integer)
            If ribbon.m_Menu IsNot Nothing Then
                ' The menu sits against the right edge unless the left and center sections plus
                ' two section gaps reach further. At Width 600 in the example above, max(540, 450)
                ' places it at 540, so the sections keep their order even when they do not all
                ' fit.
                ribbon.m_Menu.Left = Math.Max(leftSectionWidth + ribbon.SpaceBetweenSections +
                                     centerSectionWidth + ribbon.SpaceBetweenSections,
                                     ribbon.Width - rightSectionWidth)
                ribbon.m_Menu.Top = ribbon.Height - ribbon.m_Menu.Height
            End If
        End Sub

        Public Shared Function CalculateLeftSectionWidth(ribbon As Ribbon) As Integer
            Dim tabsWidth As Integer = ribbon.m_Tabs.Where(Function(tab) tab.Visible).Select(Function(tab) tab.Width).Sum
            ' Sum of the visible tab widths plus one gap between each adjacent pair; with no
            ' visible tabs the Max keeps the gap count at 0 instead of -1.
            Return tabsWidth + (Math.Max(0, ribbon.m_Tabs.Where(Function(tab) tab.Visible).Count - 1) * ribbon.SpaceBetweenTabs)
        End Function

        Public Shared Function CalculateCenterSectionWidth(ribbon As Ribbon) As Integer
            Return ribbon.m_CenterControls.Select(Function(button) If(button.Visible, button.Width, 0)).Sum +
                   (Math.Max(0, ribbon.m_CenterControls.Where(Function(button) button.Visible).Count - 1) * ribbon.SpaceBetweenButtons)
        End Function

        Public Shared Function CalculateRightSectionWidth(ribbon As Ribbon) As Integer
            Return If(ribbon.m_Menu Is Nothing, 0, ribbon.m_Menu.Width)
        End Function
    End Class
End Class
End Namespace
