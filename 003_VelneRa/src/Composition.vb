' Draws a scaled elevation of a wall build-up on the form when it loads. Settings are read from
' either the ENT or the ACR settings form and turned into a height to fill, which is split
' greedily into counts of 2, 1.5, 1 and 0.5 unit blocks for the exterior and interior faces. Each
' block is drawn by copy_bloc, which adds a picture box, an optional size label and a separator,
' and returns the Y where the next block goes, so Load threads Y_mur, Top_mur and TopNextBloc
' through successive calls. Exterior blocks stack downward and interior blocks stack upward with
' iSens -1. The form is then sized around the background wall image, and clicking that image hides
' the form.
Imports System.IO
Imports commonSC.Registre
Imports VelneRa.Commun
Imports System.Math


Public Class Composition
    ''' <summary>
    ''' Horizontal offset added to every picture and label, and copy_bloc negates it after each
    ''' block. Load sets it to 0, and negating 0 gives 0, so in the code shown it never moves
    ''' anything.
    ''' </summary>
    Dim X_dec As Integer 'Ajust la position du bloc sur le mur
    ''' <summary>
    ''' Y_mur tracks the next exterior Y going down, Top_mur the next interior Y going up, and
    ''' TopNextBloc the next Il100 image in the column at X_mur + 12. The last Y_mur fixes the form
    ''' height.
    ''' </summary>
    Private Sub Composition_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Y_Bas As Int32

        ' All images come from the Ico folder under the value GetKeyValueSC returns for "Path".
        ' The file names are appended directly, so that value must end with a separator.
        mur.Image = New Bitmap(CStr(GetKeyValueSC("Path") & "Ico\mur.jpg"))
        Il100.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\l100.bmp"))
        Iseparateur.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\separateur.bmp"))

        Dim Y_Debut As Int32 = 34
        Dim X_mur As Int32 = 97
        Dim X_Ext As Int32 = 157
        Dim Y_mur As Int32 = Y_Debut
        X_dec = 0

        ' Centres the interior and exterior captions on the two column X positions, 97 and 157.
        ' The halved width is rounded when it is assigned to Left.
        LInt.Left = X_mur - X_dec - (LInt.Width / 2)
        LExt.Left = X_Ext - X_dec - (LExt.Width / 2)

        Dim Bloc As Object
        Dim TopNextBloc As Single
        Dim Top_mur As Int32

        ' Any value other than "ENT" or "ACR" draws no blocks and leaves Y_Bas at 0, so the form
        ' ends up 25 pixels high.
        Select Case Typ_NOEMI
            Case "ENT"
                Ie27.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25e27.bmp"))
                Idf.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25df.bmp"))
                IBase.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25bs.bmp"))
                I100.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25m100.bmp"))
                I200.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25m200.bmp"))
                I300.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\25m300.bmp"))

                'Récupère les propriétés
                With myFormNOEMI_ENT
                    Dim haut As String
                    Dim Couv As Single
                    Dim GC As Single
                    Dim MontEmb As Single
                    Dim DepartExt As Single
                    Dim FinitionExt As Single
                    Dim RacleExt As Single
                    Dim DepartInt As Single
                    Dim FinitionInt As Single
                    Dim RacleInt As Single

                    haut = CSng(.Haut.Text)
                    ' Choose is 1-based, hence the + 1. With no item selected the index is 0, so
                    ' Choose returns Nothing and the Single gets 0.
                    Couv = Choose(.Couv.SelectedIndex + 1, 0, -0.5, -1)
                    If .GC.SelectedIndex = 0 Then
                        GC = 1
                    Else
                        GC = Couv
                    End If
                    MontEmb = Choose(.MontEmb.SelectedIndex + 1, 0.085, 0.25, -0.25)
                    DepartExt = Choose(.DepartExt.SelectedIndex + 1, 0.5, 1, 2, 3)
                    FinitionExt = Choose(.FinitionExt.SelectedIndex + 1, -1, -0.5)
                    ' Height left to fill once the fixed parts are removed; FinitionExt is
                    ' negative, so it adds back. Example: haut 10, MontEmb 0.085, DepartExt 1,
                    ' FinitionExt -1 and Couv 0 give 10 - 0.085 - 1 + 1 - 0 = 9.915.
                    RacleExt = haut - MontEmb - DepartExt - FinitionExt - Couv
                    DepartInt = Choose(.DepartInt.SelectedIndex + 1, 0.5, 1, 2, 3)
                    FinitionInt = Choose(.FinitionInt.SelectedIndex + 1, -1, -0.5)
                    RacleInt = haut - MontEmb - DepartInt - FinitionInt - GC
                    '------------------------- Récupère les propriétés de le la boite de dilogue
                    Dim Il100Ext As Single = Int((RacleExt) / 2)
                    ' Greedy split: first as many 2-unit pieces as fit, then 1.5, 1 and 0.5 from
                    ' what remains. With 9.915, Il100Ext is 4; the remainder 1.915 gives I100Ext
                    ' 1; the remainder 0.415 gives IBaseExt 0 and I50Ext 0. Any leftover below 0.5
                    ' is not drawn.
                    Dim I100Ext As Single = Int((RacleExt - (2 * Il100Ext)) / 1.5)
                    Dim IBaseExt As Single = Int((RacleExt - (2 * Il100Ext) - (1.5 * I100Ext)) / 1)
                    Dim I50Ext As Single = Int((RacleExt - (2 * Il100Ext) - (1.5 * I100Ext) - IBaseExt) / 0.5)
                    ' The FinitionExt index (0 or 1 with two items) doubles as the count of
                    ' exterior 27 blocks; IdfInt does the same for the interior.
                    Dim Ie27Ext As Single = .FinitionExt.SelectedIndex

                    Dim Il100Int As Single = Int((RacleInt) / 2)
                    Dim I100Int As Single = Int((RacleInt - (2 * Il100Int)) / 1.5)
                    Dim IBaseInt As Single = Int((RacleInt - (2 * Il100Int) - (1.5 * I100Int)) / 1)
                    Dim I50Int As Single = Int((RacleInt - (2 * Il100Int) - (1.5 * I100Int) - IBaseInt) / 0.5)
                    Dim IdfInt As Single = .FinitionInt.SelectedIndex
                    ' Taken before the two 2-unit counts are clamped, so it keeps how many more
                    ' 2-unit pieces one face has than the other: positive for the exterior,
                    ' negative for the interior.
                    Dim I200ext As Single = Il100Ext - Il100Int

                    ' Both faces then keep the smaller 2-unit count, so the shared part matches
                    ' and I200ext carries the difference.
                    If Il100Ext > Il100Int Then Il100Ext = Il100Int
                    Il100Int = Il100Ext

                    ' The Il100 column starts 62, 86 or 108 pixels below the top, depending on the
                    ' Couv index, and is raised 16 pixels when an exterior 27 block is drawn.
                    TopNextBloc = Y_mur - (16 * Ie27Ext) + Choose(.Couv.SelectedIndex + 1, 62, 86, 108)

                    ' Draws one Il100 image per extra 200 block, plus two. Each unlabelled Il100
                    ' step is 289/3 - 2 - 5.25, about 89 pixels. Example: an I200ext of -1 draws
                    ' three images.
                    For i As Integer = 1 To 2 + Abs(I200ext)
                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, TopNextBloc)
                    Next

                    'on inscrit les couches au dessus du départ charge
                    'Ici les montants sont vus de l'extérieur : X_Ext
                    If Ie27Ext > 0 Then Y_mur = copy_bloc(27, Ie27, X_Ext, Y_mur)
                    If I50Ext > 0 Then Y_mur = copy_bloc(50, IBase, X_Ext, Y_mur)
                    ' IBaseExt pieces use the I100 image labelled 100 and I50Ext pieces the IBase
                    ' image labelled 50. A 1.5 piece, below, is drawn as a 50 block plus a 100
                    ' block.
                    If IBaseExt > 0 Then Y_mur = copy_bloc(100, I100, X_Ext, Y_mur)

                    If I100Ext > 0 Then
                        Y_mur = copy_bloc(50, IBase, X_Ext, Y_mur)
                        Y_mur = copy_bloc(100, I100, X_Ext, Y_mur)
                    End If

                    ' The shared 2-unit count is drawn once, as a single I200 image labelled for
                    ' example "4x200".
                    If Il100Ext > 0 Then Y_mur = copy_bloc(CStr(Il100Ext) & "x" & CStr(200), I200, X_Ext, Y_mur)

                    'Le départ charge va de I200ext à Il100Int
                    'Les montants sont vus de l'extérieur :
                    For i As Integer = 1 To CInt(I200ext)
                        ' Runs only when I200ext is positive; each extra exterior 2-unit piece
                        ' gets its own 200 block.
                        Y_mur = copy_bloc(200, I200, X_Ext, Y_mur)
                    Next i

                    ' Maps the departure height to its image. The label is that height times 100,
                    ' so 0.5 shows as 50.
                    Select Case DepartExt
                        Case 0.5 : Bloc = IBase
                        Case 1 : Bloc = I100
                        Case 2 : Bloc = I200
                        Case 3 : Bloc = I300
                        Case Else : Bloc = Nothing
                    End Select
                    Y_mur = copy_bloc(CStr(DepartExt * 100), Bloc, X_Ext, Y_mur)

                    ' Items 0 and 1 place an end block drawn with iSens 0, which adds no label and
                    ' returns the same Y, so the exterior and interior columns share that Y. Item
                    ' 2 draws no end block.
                    If .MontEmb.SelectedIndex < 2 Then 'Céliac / Cave A.R / ferme / Acrot.

                        If .MontEmb.SelectedIndex = 0 Then Bloc = Idf Else Bloc = IBase

                        Y_mur = copy_bloc("", Bloc, X_Ext, Y_mur, 0)

                        X_dec = -1 * X_dec      'On utilise cette pour mettre en place la lisse
                        ' Places the next Il100 image 1400/75, about 18.7 pixels, below the end
                        ' block. The other branch uses 400/75, about 5.3 pixels above.
                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, Y_mur + (1400 / 75))

                        'Traitement intérieur (Dans le sens de la lecture)
                        Top_mur = copy_bloc("", Bloc, X_mur, Y_mur, 0)
                    Else 'Acrotère
                        X_dec = -1 * X_dec      'On utilise cette pour mettre en place la lisse
                        ' With no end block, the interior starts level with the bottom of the
                        ' exterior.
                        Top_mur = Y_mur

                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, Y_mur - (400 / 75))

                    End If

                    'Traitement intérieur (Dans le sens de la lecture)
                    Select Case DepartInt
                        Case 0.5 : Bloc = IBase
                        Case 1 : Bloc = I100
                        Case 2 : Bloc = I200
                        Case 3 : Bloc = I300
                    End Select
                    ' From here, iSens -1 makes each call place its image above Top_mur and return
                    ' its new top. The interior is therefore drawn upward, in the reverse order of
                    ' the exterior.
                    Top_mur = copy_bloc(CStr(DepartInt * 100), Bloc, X_mur, Top_mur, -1)

                    ' A negative I200ext adds one interior 200 block here.
                    If (I200ext < 0) Then Top_mur = copy_bloc(200, I200, X_mur, Top_mur, -1)
                    If Il100Int > 0 Then Top_mur = copy_bloc(CStr(Il100Int) & "x" & CStr(200), I200, X_mur, Top_mur, -1)

                    If I50Int > 0 Then Top_mur = copy_bloc(50, IBase, X_mur, Top_mur, -1)
                    If IBaseInt > 0 Then Top_mur = copy_bloc(100, I100, X_mur, Top_mur, -1)

                    If I100Int > 0 Then
                        Top_mur = copy_bloc(100, I100, X_mur, Top_mur, -1)
                        Top_mur = copy_bloc(50, IBase, X_mur, Top_mur, -1)
                    End If

                    ' An interior finish draws the Ie27 image labelled 27, 50 pixels left of the
                    ' interior column.
                    If IdfInt > 0 Then Top_mur = copy_bloc(27, Ie27, X_mur - 50, Top_mur, -1)

                End With

                'Met la form à la bonne dimension
                Y_Bas = Y_mur + 70
            ' ACR uses its own image set: I50 and I150 have their own images, and IBase serves
            ' only as the end block.
            Case "ACR"

                IBase.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\aemb.bmp"))
                I50.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\ap050.bmp"))
                I100.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\ap100.bmp"))
                I150.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\ap150.bmp"))
                I200.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\ap200.bmp"))
                I300.Image = New System.Drawing.Bitmap(CStr(GetKeyValueSC("Path") & "Ico\ap300.bmp"))

                'Récupère les propriétés
                With myFormNOEMI_ACR
                    Dim haut As String
                    Dim Couv As Single
                    Dim GC As Single
                    Dim MontEmb As Single
                    Dim DepartExt As Single
                    Dim FinitionExt As Single
                    Dim RacleExt As Single
                    Dim DepartInt As Single
                    Dim FinitionInt As Single
                    Dim RacleInt As Single
                    Dim RevetAcro As Single


                    haut = CSng(.Haut.Text)
                    Couv = Choose(.Couv.SelectedIndex + 1, 0, -0.5, -1)
                    If .GC.SelectedIndex = 0 Then
                        GC = 1
                    Else
                        GC = Couv
                    End If
                    ' MontEmb and RevetAcro come from the same list: item 0 gives 0 and 0, item 1
                    ' gives -0.415 and 0.5.
                    MontEmb = Choose(.MontEmb.SelectedIndex + 1, 0, -0.415)
                    RevetAcro = Choose(.MontEmb.SelectedIndex + 1, 0, 0.5)
                    DepartExt = Choose(.DepartExt.SelectedIndex + 1, 0.5, 1, 1.5, 2, 3)
                    FinitionExt = 1
                    ' FinitionExt is fixed at 1 and added here. Example: haut 10, MontEmb item 1,
                    ' DepartExt 1 and Couv 0 give 10 + 0.415 - 1 + 1 - 0.5 - 0 = 9.915, which
                    ' splits as in ENT into four 2-unit pieces and one 1.5.
                    RacleExt = haut - MontEmb - DepartExt + FinitionExt - RevetAcro - Couv
                    DepartInt = Choose(.DepartInt.SelectedIndex + 1, 0.5, 1, 1.5, 2, 3)
                    FinitionInt = 1
                    RacleInt = haut - MontEmb - DepartInt + FinitionInt - RevetAcro - GC

                    '------------------------- Récupère les propriétés de le la boite de dilogue
                    Dim Il100Ext As Single = Int((RacleExt) / 2)
                    Dim I100Ext As Single = Int((RacleExt - (2 * Il100Ext)) / 1.5)
                    Dim IBaseExt As Single = Int((RacleExt - (2 * Il100Ext) - (1.5 * I100Ext)) / 1)
                    Dim I50Ext As Single = Int((RacleExt - (2 * Il100Ext) - (1.5 * I100Ext) - IBaseExt) / 0.5)

                    Dim Il100Int As Single = Int((RacleInt) / 2)
                    Dim I100Int As Single = Int((RacleInt - (2 * Il100Int)) / 1.5)
                    Dim IBaseInt As Single = Int((RacleInt - (2 * Il100Int) - (1.5 * I100Int)) / 1)
                    Dim I50Int As Single = Int((RacleInt - (2 * Il100Int) - (1.5 * I100Int) - IBaseInt) / 0.5)
                    Dim I200ext As Single = Il100Ext - Il100Int

                    If Il100Ext > Il100Int Then Il100Ext = Il100Int
                    Il100Int = Il100Ext

                    ' The Il100 column is offset by Couv index, 52, 75 or 97 pixels; ACR has no 27
                    ' block to adjust for.
                    TopNextBloc = Y_mur + Choose(.Couv.SelectedIndex + 1, 52, 75, 97)

                    For i As Integer = 1 To 2 + Abs(I200ext)
                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, TopNextBloc)
                    Next

                    'on inscrit les couches au dessus du départ charge
                    'Ici les montants sont vus de l'extérieur : X_Ext
                    If I50Ext > 0 Then Y_mur = copy_bloc(50, I50, X_Ext, Y_mur)
                    If IBaseExt > 0 Then Y_mur = copy_bloc(100, I100, X_Ext, Y_mur)
                    ' Here a 1.5 piece has its own I150 image, labelled 150.
                    If I100Ext > 0 Then Y_mur = copy_bloc(150, I150, X_Ext, Y_mur)

                    If Il100Ext > 0 Then Y_mur = copy_bloc(CStr(Il100Ext) & "x" & CStr(200), I200, X_Ext, Y_mur)

                    'Le départ charge va de (RevetAcro + MontEmb) à Il100Int
                    'Les montants sont vus de l'extérieur :
                    For i As Integer = 1 To CInt(I200ext)
                        Y_mur = copy_bloc(200, I200, X_Ext, Y_mur)
                    Next i

                    Select Case DepartExt
                        Case 0.5 : Bloc = I50
                        Case 1 : Bloc = I100
                        Case 1.5 : Bloc = I150
                        Case 2 : Bloc = I200
                        Case 3 : Bloc = I300
                        Case Else : Bloc = Nothing
                    End Select
                    Y_mur = copy_bloc(CStr(DepartExt * 100), Bloc, X_Ext, Y_mur)

                    ' IBase has no TextDec entry for ACR, so its step would be -2. That does not
                    ' matter because iSens 0 never applies the step.
                    If .MontEmb.SelectedIndex = 0 Then
                        'acrotère
                        Y_mur = copy_bloc("", IBase, X_Ext, Y_mur, 0)
                        X_dec = -1 * X_dec
                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, Y_mur + 6)
                        Top_mur = copy_bloc("", IBase, X_mur, Y_mur, 0)
                    Else
                        X_dec = -1 * X_dec
                        Top_mur = Y_mur
                        ' Places the next Il100 image 1100/75, about 14.7 pixels, above the bottom
                        ' of the exterior.
                        TopNextBloc = copy_bloc("", Il100, X_mur + 12, Y_mur - (1100 / 75))
                    End If

                    'Traitement intérieur (Dans le sens de la lecture)
                    Select Case DepartInt
                        Case 0.5 : Bloc = I50
                        Case 1 : Bloc = I100
                        Case 1.5 : Bloc = I150
                        Case 2 : Bloc = I200
                        Case 3 : Bloc = I300
                    End Select
                    Top_mur = copy_bloc(CStr(DepartInt * 100), Bloc, X_mur, Top_mur, -1)

                    If (I200ext < 0) Then Top_mur = copy_bloc(200, I200, X_mur, Top_mur, -1)
                    If Il100Int > 0 Then Top_mur = copy_bloc(CStr(Il100Int) & "x" & CStr(200), I200, X_mur, Top_mur, -1)

                    If I50Int > 0 Then Top_mur = copy_bloc(50, I50, X_mur, Top_mur, -1)
                    If IBaseInt > 0 Then Top_mur = copy_bloc(100, I100, X_mur, Top_mur, -1)
                    If I100Int > 0 Then Top_mur = copy_bloc(150, I150, X_mur, Top_mur, -1)

                End With

                ' Bottom margin of 50 pixels below the last exterior block, against 70 for ENT.
                Y_Bas = Y_mur + 50
        End Select

        ' The form takes the width of the wall image. The wall image is moved so its bottom lines
        ' up with Y_Bas and sent behind the blocks, and 25 pixels are left below.
        Me.Width = mur.Width
        mur.Top = Y_Bas - mur.Height
        mur.SendToBack()
        Height = Y_Bas + 25
    End Sub

    ''' <summary>
    ''' Draws one block at (iX + X_dec, iY) and returns the Y for the next one. iSens 1 steps
    ''' downward, -1 places the image above iY and returns its top, and 0 draws in place and returns
    ''' iY. ibloc is late bound and its Name, Image and Width are read at run time.
    ''' </summary>
    Private Function copy_bloc(ByVal iText As String, ByRef ibloc As Object, ByVal iX As Integer, _
                                          ByVal iY As Integer, Optional ByVal iSens As Integer = 1) As Integer

        'Affiche un texte et un PictureBox(multiplication)
        'Utilise deux fonction supplémentaires allant de pair avec cette fonction:

        '1_iSens: 1=Droit  ve-1=Gauche   C'est le coef multiplicateur.
        '         Affichage vers la gauche.Réorganisation du positionnement texte et image
        '2_X_Dec: Variable Public, sert a décaler la position image-texte d'un clique a l'autre
        '         Ne doit surtout pas être remise à zéro (0) à chaque entrée dans la fonction

        Dim Y_Suivant As Single
        Dim TextDec As Single
        Dim Bas_Pic As Integer

        Select Case Typ_NOEMI

            Case "ENT"
                ' TextDec is the block's step in pixels, chosen by control name for the current
                ' type. TextDec is a fresh local on each call, so an unlisted name leaves it 0,
                ' which becomes -2.
                Select Case ibloc.Name
                    Case "Ie27" : TextDec = 13
                    Case "IBase" : TextDec = 31
                    Case "I100" : TextDec = 53
                    Case "I200" : TextDec = 98
                    Case "I300" : TextDec = 143
                    Case "Idf" : TextDec = 25
                    Case "Il100" : TextDec = 289 / 3
                End Select
                TextDec = TextDec - 2
            Case "ACR"
                Select Case ibloc.Name
                    Case "I50" : TextDec = 30
                    Case "I100" : TextDec = 52
                    Case "I150" : TextDec = 74
                    Case "I200" : TextDec = 96
                    Case "I300" : TextDec = 141
                    Case "Il100" : TextDec = 289 / 3
                End Select
                TextDec = TextDec - 2
        End Select


        If iText <> "" Then
            'Création de A_Labels)
            Dim NewLabel As New System.Windows.Forms.Label     'Nouvelle casserole
            NewLabel.Text = iText                               'Contenu
            NewLabel.BackColor = Color.White
            NewLabel.BorderStyle = BorderStyle.None
            NewLabel.AutoSize = True
            Controls.Add(NewLabel)
            ' For iSens 1 the label sits 10 pixels right of the block. For -1 the factor
            ' (-2*4)/3/2 is -4/3, so the label moves left by 4/3 of (its width less 8) and then 10
            ' more, and is right-aligned.
            NewLabel.Left = CInt(iX + X_dec + (((iSens - 1) * 4) / 3 / 2) * (NewLabel.Width - 8) + (iSens * 10))
            ' Offsets the label by (TextDec + 14 - Height)/2: below iY for iSens 1, the same
            ' distance above for -1.
            NewLabel.Top = CInt(iY + (iSens * (TextDec + 14 - NewLabel.Height) / 2))
            If iSens = -1 Then NewLabel.TextAlign = ContentAlignment.BottomRight
        End If

        ' The step is TextDec - 5.25. Example: ENT I100 gives 53 - 2 - 5.25 = 45.75, so from iY 34
        ' going down the next Y is 79.75, returned as 80.
        Y_Suivant = CSng(iY + (iSens * (TextDec - 5.25)))

        'Lorsque iSens < 0 --> image montée vers le haut
        If iSens < 0 Then iY = CInt(Y_Suivant)

        'Création de A_PictureBox
        Dim Newpicture As New System.Windows.Forms.PictureBox
        Newpicture.Image = ibloc.image
        Newpicture.BackColor = Color.Transparent
        Newpicture.BorderStyle = BorderStyle.None
        Newpicture.SizeMode = PictureBoxSizeMode.AutoSize
        Controls.Add(Newpicture)
        Newpicture.Left = iX + X_dec
        Newpicture.Top = iY
        ' Upward blocks are brought to the front, so each later interior block lies over the
        ' earlier ones.
        If iSens = -1 Then Newpicture.BringToFront()
        ' The separator hangs from the last pixel row of the picture.
        Bas_Pic = Newpicture.Top + Newpicture.Height - 1        'Bas de la pictureBox

        ' Il100 images get no separator.
        If ibloc.Name <> "Il100" Then
            'Ajout de A_picturebox
            Dim New_Separateur As New System.Windows.Forms.PictureBox
            New_Separateur.Image = Iseparateur.Image
            New_Separateur.BackColor = Color.Transparent
            New_Separateur.BorderStyle = BorderStyle.None
            New_Separateur.SizeMode = PictureBoxSizeMode.AutoSize
            New_Separateur.Top = Bas_Pic
            ' Centres the separator on the width of the template ibloc, not on the new picture.
            New_Separateur.Left = iX + X_dec + (((ibloc.Width - New_Separateur.Width) / 2))
            Controls.Add(New_Separateur)
            New_Separateur.BringToFront()
        End If

        'Décalage des bloc texte-image
        X_dec = -1 * X_dec

        ' CInt rounds halves to the nearest even integer.
        Return CInt(Y_Suivant)

    End Function

    ''' <summary>
    ''' Clicking the wall image hides the form rather than closing it.
    ''' </summary>
    Private Sub mur_Click(sender As System.Object, e As System.EventArgs) Handles mur.Click
        Hide()
    End Sub
End Class
