' Draws an in-game menu overlay each frame through the scripting API's Graphics object, from a
' flat list of items that each carry a menu index, a name, and two text parts. Tick and
' TickMainMenuOnly both draw the title band and then one row per item, stacked by the item's
' position in the list. Every row whose IndexMenu equals index is highlighted, and items with
' special names get their own section or description styling. Callers set bMenuON and index and
' rewrite item text through the two update methods. All coordinates are written for a 1920x1080
' screen and multiplied by the shared scaling coefficients.
Imports GTA
Imports GTA.Native
Imports System.Drawing
Public Class Menu
	
	''' <summary>
	''' Both draw methods do nothing while this is False, so it is the only switch that shows or
	''' hides the overlay.
	''' </summary>
	Public bMenuON As Boolean = False
	''' <summary>
	''' The draw methods compare this with each item's IndexMenu. The update methods, when given an
	''' empty name, use it instead as a position in the items list.
	''' </summary>
	Public index As Short = 0
	
	''' <summary>
	''' Only Tick reads this. When index equals it, the selected row uses TextBackRedefColor instead
	''' of TextSelectedColor.
	''' </summary>
	Public indexredef As Short = 127
    ''' <summary>
    ''' List order is draw order: each row's vertical offset comes from items.IndexOf(item), so
    ''' inserting an item shifts every row after it down.
    ''' </summary>
    Private items As New List(Of TMenuItem)
	
    Public textColor As Color = Color.White
    Public textShadowColor As Color = Color.Black
    ''' <summary>
    ''' FromArgb takes alpha first, so with 100 of 255 the game scene shows through the row
    ''' background.
    ''' </summary>
    Public textBackColor As Color = Color.FromArgb(100, 0, 0, 0)
    Public TextBackColorTitle As Color = Color.FromArgb(170, 0, 0, 0)
    Public TextSelectedColor As Color = Color.FromArgb(160, 100, 100, 255)
    Public TextBackRedefColor As Color = Color.FromArgb(160, 255, 255, 0)
    Public TextAddDescriptionColor As Color = Color.FromArgb(150, 0, 0, 40)
    ''' <summary>
    ''' TickMainMenuOnly uses this for the selected row when index is 7 through 13.
    ''' </summary>
    Public TextSelectedColor2 As Color = Color.FromArgb(160, 0, 255, 0)
    ''' <summary>
    ''' TickMainMenuOnly uses this for the selected row when index is 14 through 18.
    ''' </summary>
    Public TextSelectedDelete As Color = Color.FromArgb(160, 255, 0, 0)
    Public TextBackColorSection As Color = Color.FromArgb(170, 30, 30, 30)
    Public DOCTextSelectedColor2 As Color = Color.FromArgb(160, 0, 255, 0)
    Public TextAddDescriptionColor2 As Color = Color.FromArgb(150, 0, 40, 0)
    Public TextAddDescriptionColor3 As Color = Color.FromArgb(150, 40, 0, 0)
    Public TextBackAddDescriptionRedef As Color = Color.FromArgb(120, 150, 150, 0)
    Public TextBackColorSectionKitt As Color = Color.Yellow

    ''' <summary>
    ''' These are evaluated once, when the class is first used. At 1280x720 both are about 0.667, so
    ''' a 470-unit row becomes about 313 pixels wide.
    ''' </summary>
    Public Shared width_Coef As Double = Game.Resolution.Width / 1920
    Public Shared height_Coef As Double = Game.Resolution.Height / 1080

    ''' <summary>
    ''' These are 1080p-unit offsets for the whole layout. Height also sets the row pitch: each row
    ''' sits Height * 1.6 = 32 units below the previous one.
    ''' </summary>
    Public Width As Short = 25
    Public Height As Short = 20
    Public menuTitle As String = ""
    Public textureLeft As Short = 500
    Public textureTop As Short = 100
    Public textureWidth As Short = 200
    Public textureHeight As Short = 200
    Private timeResetControl As Double = 0

    ''' <summary>
    ''' Selects the size of the AdditionalDescription box. A value of 3 gives offset 88 and height
    ''' 94, 2 gives 74 and 67, and 1 gives 61 and 41. Any other value leaves both at 0.
    ''' </summary>
    Public AddDescrSize As Short = 3

    Public player As Player
	
    ''' <summary>
    ''' Sizes are 1080p point sizes scaled by height_Coef, so at 720p the title font is about 18.7.
    ''' </summary>
    Public TitleFont As New GTA.Font("Back To The Future 2002", (28 * height_Coef), FontScaling.FontSize, False, False)
    Public SectionFont As New GTA.Font("Arial Black", (38 * height_Coef), FontScaling.FontSize, False, False)
    Public KittFont As New GTA.Font("Ruben", (28 * height_Coef), FontScaling.FontSize, False, False)
    Public KittTitleFont As New GTA.Font("Ruben", (38 * height_Coef), FontScaling.FontSize, False, False)
	
    ''' <summary>
    ''' The title is stored here and redrawn by drawTitleMenu on every frame the menu is shown.
    ''' </summary>
    Public Sub New(ByVal sTitle As String,
                   ByVal TPlayer As Player)

        menuTitle = sTitle
        player = TPlayer
    End Sub
	
	''' <summary>
	''' InMenu becomes IndexMenu. The draw methods compare sName with "AdditionalDescription", "96"
	''' to "99", "2000", and (in TickMainMenuOnly) "13" to pick a style. sImg is only stored.
	''' </summary>
	Public Sub addItem(ByVal InMenu As Integer, ByVal sName As String, ByVal sDescr As String, Optional ByVal sDescrAdd As String = "", Optional ByVal sImg As String = "")
		items.Add(New TMenuItem(InMenu, sName, sDescr, sDescrAdd, sImg))
	End Sub
	
	Public Sub updateDescription(ByVal sName As String, ByVal sNewDescr As String)
		If sName<> "" Then
			For Each item As TMenuItem In items
				' Only the first item with that name is changed, and nothing happens when no name
				' matches.
				If item.name = sName Then
					item.description = sNewDescr
					Exit For
				End If
			Next
		Else
			' This indexes the list by position, not by IndexMenu, so it throws
			' ArgumentOutOfRangeException when index is not below items.Count.
			items(index).description = sNewDescr
		End If
	End Sub
	
	''' <summary>
	''' Works like updateDescription, first match only, but on the second text part, which the draw
	''' methods append directly after description with no separator.
	''' </summary>
	Public Sub updateAdditionalDescription(ByVal sName As String, ByVal sNewDescr As String)
		If sName<> "" Then
			For Each item As TMenuItem In items
				If item.name = sName Then
					item.descriptionAdd = sNewDescr
					Exit For
				End If
			Next
		Else
			' As in updateDescription, index is a list position here and must be below
			' items.Count.
			items(index).descriptionAdd = sNewDescr
		End If
    End Sub

    'Draw
    Public Sub Tick(ByVal e As GTA.Graphics)
        ' These are 0 on each call, so if AddDescrSize is not 1, 2 or 3 the description box is
        ' drawn with zero height.
        Dim AddHeight As Integer
        Dim AddWidth As Integer

        ' The selected test comes first, so a section or AdditionalDescription item whose
        ' IndexMenu equals index is drawn in the highlight colour, not its special style.
        If bMenuON Then 'Draw the menu
            drawTitleMenu(e, menuTitle, (20 * width_Coef), Height * height_Coef)
            For Each item As TMenuItem In items
                If item.IndexMenu = index Then
                    If item.IndexMenu = indexredef Then
                        ' A row at list position 3 gets its top at (20 + 51 + 4 + 20 * 3 * 1.6) =
                        ' 171 units. Its text is placed at (20 + 42) + 96 = 158 units.
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextBackRedefColor)
                        ' The text uses the default font and colour, and only the background marks
                        ' this row.
                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                    Else
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextSelectedColor)

                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                    End If
                ElseIf item.name = "AdditionalDescription" Then
                    ' This maps AddDescrSize to a vertical offset (AddHeight) and a box height
                    ' (AddWidth). A larger size pushes the box further below its list slot and
                    ' makes it taller.
                    If AddDescrSize = 3 Then
                        AddHeight = 88
                        AddWidth = 94
                    ElseIf AddDescrSize = 2 Then
                        AddWidth = 67
                        AddHeight = 74
                    ElseIf AddDescrSize = 1 Then
                        AddWidth = 41
                        AddHeight = 61
                    End If
                    ' With size 3 at list position 5, the top is 20 + 88 + 4 + 160 = 272 units,
                    ' the box is 94 units tall, and the text starts at (20 + 51) + 160 = 231
                    ' units.
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                      CSng(((Height + AddHeight + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                      CSng(470 * width_Coef),
                                      CSng(AddWidth * height_Coef),
                                      TextBackAddDescriptionRedef)

                    e.DrawText(item.description & item.descriptionAdd,
                        CSng(30 * width_Coef),
                        CSng((Height + 51) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                ElseIf item.name = "96" Or item.name = "97" Or item.name = "98" Or item.name = "99" Then
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                CSng(470 * width_Coef),
                                CSng(33 * height_Coef),
                                TextBackColorSection)
                    ' Section headers shift the text left to 27 and up to Height + 35 to fit the
                    ' larger SectionFont.
                    e.DrawText(item.description & item.descriptionAdd,
                          CSng(27 * width_Coef),
                         CSng((Height + 35) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef),
                         textColor,
                            SectionFont)
                ElseIf item.name = "2000" Then
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                CSng(470 * width_Coef),
                                CSng(33 * height_Coef),
                                TextBackColorSection)
                    e.DrawText(item.description & item.descriptionAdd,
                          CSng(27 * width_Coef),
                         CSng((Height + 35) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                         textColor,
                         KittTitleFont)
                Else
                    ' Unselected ordinary rows get the dim textBackColor and the default font.
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                      CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                      CSng(470 * width_Coef),
                                      CSng(33 * height_Coef),
                                      textBackColor)
                    e.DrawText(item.description & item.descriptionAdd,
                      CSng(30 * width_Coef),
                     CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                End If
            Next
        End If
	End Sub

    ''' <summary>
    ''' Same layout as Tick, but the highlight colour depends on the value of index rather than on
    ''' indexredef. A value of 7 to 12 gives green, 13 gives green with KittFont, 14 to 18 gives
    ''' red, and anything else gives TextSelectedColor.
    ''' </summary>
    Public Sub TickMainMenuOnly(ByVal e As GTA.Graphics)
        Dim AddHeight As Integer
        Dim AddWidth As Integer
        If bMenuON Then 'Draw the menu
            drawTitleMenu(e, menuTitle, (20 * width_Coef), Height * height_Coef)
            For Each item As TMenuItem In items
                If item.IndexMenu = index Then
                    ' Index 6 falls through to the default highlight here, although the
                    ' AdditionalDescription branch below treats 6 like 7 to 12.
                    If index >= 7 AndAlso index < 13 Then
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextSelectedColor2)

                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                    ElseIf index = 13 Then ' Kitt -specific 

                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextSelectedColor2)

                        ' This is the only selected-row branch that forces white text in KittFont.
                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                         System.Drawing.Color.White,
                         KittFont)

                    ElseIf index >= 14 AndAlso index <= 18 Then

                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextSelectedDelete)

                        ' White is passed explicitly, with no font, so the default font is used.
                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                         System.Drawing.Color.White)
                    Else
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(33 * height_Coef),
                                          TextSelectedColor)

                        e.DrawText(item.description & item.descriptionAdd,
                          CSng(30 * width_Coef),
                         CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                    End If
                ElseIf item.name = "AdditionalDescription" Then
                    If AddDescrSize = 3 Then
                        AddHeight = 88
                        AddWidth = 94
                    ElseIf AddDescrSize = 2 Then
                        AddWidth = 67
                        AddHeight = 74
                    ElseIf AddDescrSize = 1 Then
                        AddWidth = 41
                        AddHeight = 61
                    End If
                    ' These ranges are checked in order: 6 to 12, 13, 14 to 18, and below 6. When
                    ' index is above 18 none of them match, so the AdditionalDescription item is
                    ' not drawn at all.
                    If index >= 6 AndAlso index < 13 Then
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + AddHeight + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(AddWidth * height_Coef),
                                          TextAddDescriptionColor2)

                        ' The text starts at Height + 49, two units above the Tick placement of
                        ' Height + 51.
                        e.DrawText(item.description & item.descriptionAdd,
                            CSng(30 * width_Coef),
                            CSng((Height + 49) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)))
                    ElseIf index = 13 Then ' Kitt -specific 

                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + AddHeight + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(AddWidth * height_Coef),
                                          TextAddDescriptionColor2)

                        e.DrawText(item.description & item.descriptionAdd,
                            CSng(30 * width_Coef),
                            CSng((Height + 49) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)))
                    ElseIf index >= 14 AndAlso index <= 18 Then

                        ' The description box takes the dark red tint here, to match the red
                        ' selected row for indices 14 to 18.
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + AddHeight + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(AddWidth * height_Coef),
                                          TextAddDescriptionColor3)

                        e.DrawText(item.description & item.descriptionAdd,
                            CSng(30 * width_Coef),
                            CSng((Height + 49) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                    ElseIf index < 6 Then
                        ' Indices below 6 use the dark blue tint.
                        e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                          CSng(((Height + AddHeight + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                          CSng(470 * width_Coef),
                                          CSng(AddWidth * height_Coef),
                                          TextAddDescriptionColor)

                        e.DrawText(item.description & item.descriptionAdd,
                            CSng(30 * width_Coef),
                            CSng((Height + 49) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)))
                    End If
                ElseIf item.name = "96" Or item.name = "97" Or item.name = "98" Or item.name = "99" Then
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                CSng(470 * width_Coef),
                                CSng(33 * height_Coef),
                                TextBackColorSection)
                    e.DrawText(item.description & item.descriptionAdd,
                          CSng(27 * width_Coef),
                         CSng((Height + 35) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                         textColor,
                            SectionFont)
                ElseIf item.name = "2000" Then
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                CSng(470 * width_Coef),
                                CSng(33 * height_Coef),
                                TextBackColorSection)
                    ' Unlike Tick, the "2000" header uses KittFont rather than KittTitleFont.
                    e.DrawText(item.description & item.descriptionAdd,
                          CSng(27 * width_Coef),
                         CSng((Height + 35) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                         textColor,
                         KittFont)
                ElseIf item.name = "13" Then ' Kitt
                    ' An item named "13" that is not selected still gets KittFont in white, over
                    ' the normal dim background.
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                      CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                      CSng(470 * width_Coef),
                                      CSng(33 * height_Coef),
                                      textBackColor)

                    e.DrawText(item.description & item.descriptionAdd,
                      CSng(30 * width_Coef),
                     CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * (1.6 * height_Coef)),
                     System.Drawing.Color.White, KittFont)
                Else
                    ' Unselected ordinary rows get the dim textBackColor and the default font.
                    e.DrawRectangle(CSng(((Width + 148) * width_Coef)),
                                      CSng(((Height + 51 + (4 + Height * items.IndexOf(item) * 1.6)) * height_Coef)),
                                      CSng(470 * width_Coef),
                                      CSng(33 * height_Coef),
                                      textBackColor)

                    e.DrawText(item.description & item.descriptionAdd,
                      CSng(30 * width_Coef),
                     CSng((Height + 42) * height_Coef + Height * items.IndexOf(item) * 1.6 * height_Coef))
                End If
            Next
        End If
	End Sub
	
	'Draw title
    Private Sub drawTitleMenu(ByVal e As GTA.Graphics, ByVal text As String, ByVal x As Double, ByVal y As Double)
        ' Positions come from Width and Height: the band starts at Width + 147 and Height + 10 and
        ' is 470 by 60 units. The text, x and y arguments are not read.
        e.DrawRectangle(CSng(((Width + 147) * width_Coef)),
                    CSng(((Height + 10) * height_Coef)),
                    CSng(470 * width_Coef),
                    CSng(60 * height_Coef),
                    TextBackColorTitle)

        ' The shadow is drawn first, 2 units right of and 2 units below the main text, so that the
        ' main text is painted over it.
        e.DrawText(menuTitle,
               CSng(((Width - 2) * width_Coef)),
              CSng(((Height) * height_Coef)),
               textShadowColor,
               TitleFont)

        e.DrawText(menuTitle,
               CSng(((Width - 4) * width_Coef)),
              CSng(((Height - 2) * height_Coef)),
               textColor,
               TitleFont)
    End Sub

    ''' <summary>
    ''' Draws a 400 by 29 unit strip at (x + 148, y + 11), scaled and coloured with textBackColor.
    ''' It then draws text at the given x and y without scaling, in textColor.
    ''' </summary>
    Private Sub drawTextAuxEffect(ByVal e As GTA.Graphics, ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal BackgroundColor As Color)
		
        e.DrawRectangle(CSng(((x + 148) * width_Coef)),
                          CSng(((y + 11) * height_Coef)),
                          CSng(400 * width_Coef),
                          CSng(29 * height_Coef),
                          textBackColor)
        e.DrawText(text,
                   CSng(x),
                    CSng(y),
                   textColor)
	End Sub

    ''' <summary>
    ''' Holds one row's data. Because the class is private and nested, only Menu creates or changes
    ''' items.
    ''' </summary>
    Private Class TMenuItem
        Public description As String
        Public descriptionAdd As String
        Public imgPreview As String
        ''' <summary>
        ''' The constructor does not set these two fields, so they keep their defaults: Nothing and
        ''' False.
        ''' </summary>
        Public texturePreview As GTA.Texture
        Public bDrawTexture As Boolean = False
        Public name As String
        ''' <summary>
        ''' Several items may share a value, and every item whose value equals Menu.index is
        ''' highlighted at the same time.
        ''' </summary>
        Public IndexMenu As Integer

        Public Sub New(ByVal InMenu As Integer, ByVal sName As String, ByVal sDescr As String, ByVal sDescrAdd As String, ByVal sImg As String)
            Me.description = sDescr
            Me.descriptionAdd = sDescrAdd
            Me.imgPreview = sImg
            Me.IndexMenu = InMenu
            Me.name = sName
        End Sub
    End Class
End Class
