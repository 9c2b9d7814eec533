''' <summary>
''' Builds a status strip with a fixed set of items, created in code and added in this order: a
''' stretching status label, a page label, an AsrText label, a progress bar and a split button
''' showing the Pause image. Each item is exposed through a public property, so the owning form can
''' set text, show or hide items and hook the button's events. All captions and tooltips come from
''' GetMsg, so the strip shows whatever text those message numbers resolve to.
''' </summary>
Public Class K3000StatusStrip
    Inherits StatusStrip

    Public Property StatusText As ToolStripStatusLabel
    Public Property PageText As ToolStripStatusLabel
    Public Property AsrText As ToolStripStatusLabel
    Public Property ProgressBar As ToolStripProgressBar
    Public Property CancelResumeButton As ToolStripSplitButton
    Public Sub New()
        ' Without this, the ToolTipText set on the items below would not be displayed.
        ShowItemToolTips = True
        Height = 25
        Font = New Font("Arial", 9.75!, FontStyle.Bold)

        ' StatusText label
        Dim l = New ToolStripStatusLabel() With {
            .AutoSize = False,
            .BorderSides = Windows.Forms.ToolStripStatusLabelBorderSides.All,
            .BorderStyle = Windows.Forms.Border3DStyle.SunkenOuter,
            .Margin = Nothing,
            .Spring = True,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        ' The initializer sets Spring, so this label stretches to fill whatever width the other
        ' visible items leave; AutoSize is off for that reason.
        l.ToolTipText = GetMsg(5876)
        l.Height = 25
        StatusText = l
        Items.Add(StatusText)
        ' Page label
        l = New ToolStripStatusLabel() With {
            .AutoSize = True,
            .BorderSides = Windows.Forms.ToolStripStatusLabelBorderSides.All,
            .BorderStyle = Windows.Forms.Border3DStyle.SunkenOuter,
            .Margin = Nothing
        }
        l.Text = GetMsg(5570)
        l.TextAlign = ContentAlignment.MiddleCenter
        l.ToolTipText = GetMsg(5865)
        l.Height = 25
        PageText = l
        Items.Add(PageText)

        ' This label, the progress bar and the split button start hidden, and nothing in this
        ' class shows them, so callers must set Visible when they are needed.
        AsrText = New ToolStripStatusLabel() With {
            .AutoSize = False,
            .BorderSides = Windows.Forms.ToolStripStatusLabelBorderSides.All,
            .BorderStyle = Windows.Forms.Border3DStyle.SunkenOuter,
            .Width = 107,
            .Height = 25,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Visible = False
            }
        Items.Add(AsrText)

        ProgressBar = New ToolStripProgressBar() With {
            .Width = 100,
            .Height = 25,
            .Visible = False
        }
        Items.Add(ProgressBar)

        Dim b = New ToolStripSplitButton()

        ' Cancel / Resume button
        b.DisplayStyle = ToolStripItemDisplayStyle.Image
        b.Image = My.Resources.Pause
        ' Magenta pixels in the Pause image are drawn as transparent.
        b.ImageTransparentColor = Color.Magenta
        b.Size = New Size(32, 20)
        b.Text = GetMsg(5834)
        b.ToolTipText = GetMsg(5834)
        b.Visible = False
        CancelResumeButton = b
        Items.Add(CancelResumeButton)

    End Sub

End Class
