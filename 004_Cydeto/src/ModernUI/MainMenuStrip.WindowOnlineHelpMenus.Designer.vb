Namespace ModernUI
Partial Public Class MainMenuStrip
    Inherits MenuStrip

    Public Class SelectedWordMenu
        Inherits ToolStripMenuItem

        Public Sub New()
            Definition = New ToolStripMenuItem With {
                .Text = GetMsg(5221)
            }
            Definition.ShortcutKeys = Keys.D Or Keys.Control
            Me.DropDownItems.Add(Definition)
            Synonyms = New ToolStripMenuItem With {
                .Text = GetMsg(5314)
            }
            Synonyms.ShortcutKeys = Keys.Q Or Keys.Control
            Me.DropDownItems.Add(Synonyms)
            Syllables = New ToolStripMenuItem With {
                .Text = GetMsg(5624)
            }
            Syllables.ShortcutKeys = Keys.Y Or Keys.Control
            Me.DropDownItems.Add(Syllables)
            Picture = New ToolStripMenuItem With {
                .Text = GetMsg(5281)
            }
            Me.DropDownItems.Add(Picture)
            HumanPronunciation = New ToolStripMenuItem With {
                .Text = GetMsg(5846)
            }
            Me.DropDownItems.Add(HumanPronunciation)
        End Sub


        Public Property Definition As ToolStripMenuItem
        Public Property Synonyms As ToolStripMenuItem
        Public Property Syllables As ToolStripMenuItem
        Public Property Picture As ToolStripMenuItem
        Public Property HumanPronunciation As ToolStripMenuItem
    End Class
    Public Class SelectDictionaryMenu
        Inherits ToolStripMenuItem

        Public Sub New()
            Separator1 = New ToolStripSeparator()
            Me.DropDownItems.Add(Separator1)
            PictureDictionary = New PictureDictionaryMenu With {
                .Text = GetMsg(8979)
            }
            Me.DropDownItems.Add(PictureDictionary)
        End Sub
        Public Property Separator1 As ToolStripSeparator
        Public Property PictureDictionary As PictureDictionaryMenu
        Public Class PictureDictionaryMenu
            Inherits ToolStripMenuItem

            Public Sub New()
                Separator1 = New ToolStripSeparator()
                Me.DropDownItems.Add(Separator1)
                Setup = New ToolStripMenuItem With {
                    .Text = GetMsg(10114)
                }
                Me.DropDownItems.Add(Setup)
            End Sub
            Public Property Separator1 As ToolStripSeparator
            Public Property Setup As ToolStripMenuItem
        End Class
    End Class

    Public Class WindowMenu
        Inherits RootMenu

        Public Sub New()
            Initialize()
        End Sub

        Private Sub Initialize()
            Cascade = New ToolStripMenuItem With {
                .Text = GetMsg(5209)
            }
            Me.DropDownItems.Add(Cascade)

            TileHorizontally = New ToolStripMenuItem With {
                .Text = GetMsg(5749)
            }
            Me.DropDownItems.Add(TileHorizontally)

            TileVertically = New ToolStripMenuItem With {
                .Text = GetMsg(5750)
            }
            Me.DropDownItems.Add(TileVertically)

            ArrangeIcons = New ToolStripMenuItem With {
                .Text = GetMsg(5202)
            }
            Me.DropDownItems.Add(ArrangeIcons)

            Separator1 = New ToolStripSeparator()
            Me.DropDownItems.Add(Separator1)

            Close = New CloseMenu With {
                .Text = GetMsg(5372)
            }
            Me.DropDownItems.Add(Close)

            Separator2 = New ToolStripSeparator()
            Me.DropDownItems.Add(Separator2)
        End Sub

        Public Property Cascade As ToolStripMenuItem
        Public Property TileHorizontally As ToolStripMenuItem
        Public Property TileVertically As ToolStripMenuItem
        Public Property ArrangeIcons As ToolStripMenuItem
        Public Property Separator1 As ToolStripSeparator
        Public Property Close As CloseMenu
        Public Property Separator2 As ToolStripSeparator

        Public Class CloseMenu
            Inherits ToolStripMenuItem

            Public Sub New()
                Initialize()
            End Sub

            Private Sub Initialize()
                AllWindows = New ToolStripMenuItem With {
                    .Text = GetMsg(5199)
                }
                Me.DropDownItems.Add(AllWindows)

                ReferenceWindows = New ToolStripMenuItem With {
                    .Text = GetMsg(5293)
                }
                Me.DropDownItems.Add(ReferenceWindows)
            End Sub

            Public Property AllWindows As ToolStripMenuItem
            Public Property ReferenceWindows As ToolStripMenuItem
        End Class
    End Class

    Public Class OnlineMenu
        Inherits RootMenu
        Public Sub New()
            SearchForBooks = New ToolStripMenuItem With {
                .Text = GetMsg(5305)
            }
            Me.DropDownItems.Add(SearchForBooks)

            SearchForMagazines = New ToolStripMenuItem With {
                .Text = GetMsg(5641)
            }
            Me.DropDownItems.Add(SearchForMagazines)

            OnlineReferenceLookup = New ToolStripMenuItem With {
                .Text = GetMsg(5272)
            }
            Me.DropDownItems.Add(OnlineReferenceLookup)

            OnlineReferenceHistory = New ToolStripMenuItem With {
                .Text = GetMsg(5551)
            }
            Me.DropDownItems.Add(OnlineReferenceHistory)

            Translate = New ToolStripMenuItem With {
                .Text = GetMsg(5844)
            }
            Me.DropDownItems.Add(Translate)

            Updates = New ToolStripMenuItem With {
                .Text = GetMsg(5326)
            }
            Me.DropDownItems.Add(Updates)
        End Sub

        Public Property SearchForBooks As ToolStripMenuItem
        Public Property SearchForMagazines As ToolStripMenuItem
        Public Property OnlineReferenceLookup As ToolStripMenuItem
        Public Property OnlineReferenceHistory As ToolStripMenuItem
        Public Property Translate As ToolStripMenuItem
        Public Property Updates As ToolStripMenuItem
    End Class

    Public Class HelpMenu
        Inherits RootMenu


        Public Sub New()
            Initialize()
        End Sub

        Private Sub Initialize()
            HelpTopics = New ToolStripMenuItem With {
                .Text = GetMsg(5486)
            }
            HelpTopics.ShortcutKeys = Keys.F1
            Me.DropDownItems.Add(HelpTopics)
            NextTipOfTheDay = New ToolStripMenuItem With {
                .Text = GetMsg(5268)
            }
            Me.DropDownItems.Add(NextTipOfTheDay)
            PreviousTipOfTheDay = New ToolStripMenuItem With {
                .Text = GetMsg(5283)
            }
            Me.DropDownItems.Add(PreviousTipOfTheDay)
            HowToVideos = New ToolStripMenuItem With {
                .Text = GetMsg(5247)
            }
            Me.DropDownItems.Add(HowToVideos)

            Separator1 = New ToolStripSeparator()
            Me.DropDownItems.Add(Separator1)
            Separator2 = New ToolStripSeparator()
            AboutCydeto = New ToolStripMenuItem With {
                .Text = GetMsg(5195)
            }
            Me.DropDownItems.Add(AboutCydeto)
        End Sub

        Public Property HelpTopics As ToolStripMenuItem
        Public Property NextTipOfTheDay As ToolStripMenuItem
        Public Property PreviousTipOfTheDay As ToolStripMenuItem
        Public Property HowToVideos As ToolStripMenuItem
        Public Property Separator1 As ToolStripSeparator
        Public Property Separator2 As ToolStripSeparator
        Public Property AboutCydeto As ToolStripMenuItem
    End Class

End Class
End Namespace
