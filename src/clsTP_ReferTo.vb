''' <summary>
''' Draws the dependency arrows of a time-plan chart and records where their ends lie, so that mouse
''' positions can later be matched to arrows. Ini must run first: it sets the row height and pixels
''' per day and creates the black pen. Ini_Anzeige then switches to display mode and empties the
''' hit-box list. Each Show call resolves an element's dependencies through gDok and has p_Show_Abh
''' draw one routed arrow per dependency. In a normal display pass, two hit boxes per arrow go into
''' XX. After Ini_AnzeigeVerweispfeileRot, a further Show pass uses those boxes to redraw only the
''' arrows under the mouse, in red.
''' </summary>
Public Class clsTP_ReferTo

    ''' <summary>
    ''' One hit box of a drawn arrow, as a half-open rectangle [x1,x2)×[y1,y2), with the element and
    ''' dependency indices it belongs to. Even slots in XX hold the arrowhead box and odd slots hold
    ''' the far-end box.
    ''' </summary>
    Private Structure strucV_SE
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim E_ix As Integer
        Dim E_abh_ix As Integer
    End Structure


    ''' <summary>
    ''' Pixel height of one chart row; the arc radius, arrowhead size, row offsets and hit-box size
    ''' are all derived from it.
    ''' </summary>
    Private mKal_Zeilenhöhe As Single
    ''' <summary>
    ''' Horizontal pixels per calendar day, used to turn day differences from DateDiff into x
    ''' offsets.
    ''' </summary>
    Private mPixels_Pro_Tag As Single
    Private pen_Abh_Schwarz As Pen
    Private brush_Abh_Schwarz As Brush
    Private pen_Abh_Rot As Pen
    Private brush_Abh_Rot As Brush

    ''' <summary>
    ''' Hit boxes filled by p_VV_add, two per arrow; only the first XXanz entries are valid, and
    ''' slots beyond them may hold stale data from an earlier pass.
    ''' </summary>
    Private XX() As strucV_SE
    Private XXanz As Integer

    ''' <summary>
    ''' True only after Ini_Anzeige; it gates both the red highlight pass and the recording of hit
    ''' boxes, so plain drawing after Ini leaves XX untouched.
    ''' </summary>
    Private mVonAnzeigeModul As Boolean

    ''' <summary>
    ''' Marks the highlight pass. It stays True until Ini_Anzeige clears it, so every Show in
    ''' between draws only hovered arrows.
    ''' </summary>
    Private mVerweispfeileRot As Boolean
    ''' <summary>
    ''' A value of 0 in either coordinate counts as "no mouse position" in p_Show_Abh, so no arrow
    ''' is highlighted then.
    ''' </summary>
    Private mMausPosX As Integer
    Private mMausPosY As Integer


    ''' <summary>
    ''' Clears the scale and disposes all four drawing objects, so Ini can be called repeatedly
    ''' without piling up GDI objects.
    ''' </summary>
    Private Sub p_Reset()
        mKal_Zeilenhöhe = 0
        mPixels_Pro_Tag = 0
        p_Dispose(pen_Abh_Schwarz)
        p_Dispose(brush_Abh_Schwarz)
        p_Dispose(pen_Abh_Rot)
        p_Dispose(brush_Abh_Rot)
    End Sub

    ''' <summary>
    ''' The Dispose call is late-bound on Object. Because the argument is ByRef, the caller's field
    ''' is set to Nothing, so a second reset skips it.
    ''' </summary>
    Private Sub p_Dispose(ByRef obj As Object)
        If obj Is Nothing = False Then
            obj.Dispose()
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The line width scales with the font size relative to 10. For example, Schriftgrösse 15 with
    ''' Linienbreite 2 gives a pen 3 pixels wide.
    ''' </summary>
    Public Sub Ini(ByVal KalZeilenhöhe As Single, ByVal KalBreiteTag As Single, ByVal Linienfarbe As Color, Optional ByVal Linienbreite As Single = 1, Optional ByVal Schriftgrösse As Single = 10)
        '
        p_Reset()
        mKal_Zeilenhöhe = KalZeilenhöhe
        mPixels_Pro_Tag = KalBreiteTag
        '
        Dim SGrössenfaktor As Single
        SGrössenfaktor = Schriftgrösse / 10
        pen_Abh_Schwarz = New Pen(Linienfarbe, Linienbreite * SGrössenfaktor)
        brush_Abh_Schwarz = New SolidBrush(Linienfarbe)
        '
        mVonAnzeigeModul = False
    End Sub

    ''' <summary>
    ''' Starts a new display pass: red mode off and the hit-box count reset to 0. The array itself
    ''' is kept for reuse.
    ''' </summary>
    Public Sub Ini_Anzeige()
        mVonAnzeigeModul = True
        '
        mVerweispfeileRot = False
        '
        XXanz = 0
    End Sub

    ''' <summary>
    ''' Call this after a normal display pass has filled XX, because the red decision in p_Show_Abh
    ''' tests the mouse against those recorded boxes.
    ''' </summary>
    Public Sub Ini_AnzeigeVerweispfeileRot(ByVal MausPosX As Integer, ByVal MausPosY As Integer, ByVal LinienfarbeRot As Color, Optional ByVal Linienbreite As Single = 1, Optional ByVal Schriftgrösse As Single = 10)
        'Die Pfeile, im Bereich der Maus, sollen in Rot angezeigt werden

        mVerweispfeileRot = True
        mMausPosX = MausPosX
        mMausPosY = MausPosY
        '
        Dim SGrössenfaktor As Single
        SGrössenfaktor = Schriftgrösse / 10
        pen_Abh_Rot = New Pen(LinienfarbeRot, Linienbreite * SGrössenfaktor)
        brush_Abh_Rot = New SolidBrush(LinienfarbeRot)

    End Sub

    ''' <summary>
    ''' Ex1..Ey2 describe the element's bar on screen and ExR an inset from its left and right
    ''' edges. The arrow tips sit at Ex1+ExR and Ex2-ExR on the bar's vertical middle.
    ''' </summary>
    Public Sub Show(ByVal g As Graphics, ByVal Ex1 As Single, ByVal Ey1 As Single, ByVal Ex2 As Single, ByVal Ey2 As Single,
                    ByVal ExR As Single, ByVal E_ix As Integer)
        '
        ' E_ix      Index des Elements
        '
        Dim E As clsTP.E_Element
        Dim XYanz As Integer
        Dim AbhTyp As String
        Dim E_abhIX As Integer
        '
        E = gDok.Element(E_ix)
        If E Is Nothing Then Exit Sub
        If E.Abh Is Nothing Then Exit Sub
        '
        XYanz = E.Abh.Length
        For i = 0 To XYanz - 1
            AbhTyp = E.Abh(i).Typ
            ' Dependencies whose ID cannot be resolved to an index (negative result) are skipped
            ' and draw nothing.
            E_abhIX = gDok.ElementIndex(E.Abh(i).E_ID)
            If E_abhIX >= 0 Then
                p_Show_Abh(g, Ex1, Ey1, Ex2, Ey2, ExR, E_ix, AbhTyp, E_abhIX)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Draws one arrow between element E_ix and the element it depends on. Its route is built from
    ''' horizontal runs, quarter-circle bends and vertical legs. The target point (tx, ty) lies on
    ''' the dependency's row, and the arrowhead sits at (Px, Py) on this element.
    ''' </summary>
    Private Sub p_Show_Abh(ByVal g As Graphics, ByVal Ex1 As Single, ByVal Ey1 As Single, ByVal Ex2 As Single, ByVal Ey2 As Single,
                    ByVal ExR As Single,
                    ByVal E_ix As Integer, ByVal Abh_Typ As String, ByVal E_abh_ix As Integer)
        '
        Dim E_z_ix As Integer
        Dim Abh_z_ix As Integer
        '
        E_z_ix = gDok.ZeileIndex_von_ElementIndex(E_ix)
        Abh_z_ix = gDok.ZeileIndex_von_ElementIndex(E_abh_ix)
        ' A dependency that has no row on screen gets no arrow; only this row index is checked.
        If Abh_z_ix <> -1 Then
            '
            Dim E_Fall As Integer = 0     ' Pfeil am Start des Elements: von Start(1) oder Ende(2) der Abhängigkeit
            Dim Abh_Fall As Integer = 0   ' Pfeil am Ende des Elements: von Start(1) oder Ende(2) der Abhängigkeit
            Select Case Abh_Typ
                Case "EA"
                    ' Ende   -> Start
                    E_Fall = 2
                Case "AA"
                    ' Start   -> Start
                    E_Fall = 1
                Case "EE"
                    ' Ende   -> Ende
                    Abh_Fall = 2
                Case "AE"
                    ' Start   -> Ende
                    Abh_Fall = 1
                ' An unknown type string draws nothing and records no hit box.
                Case Else
                    Exit Sub
            End Select
            '
            Dim Px, Py, tx, ty As Single
            Dim ExA, ExD, ExM As Single
            ExA = Ex1 + ExR
            ExM = (Ey1 + Ey2) / 2
            ' ExD is the distance between the two inset tips, so ExA + ExD gives the end-side tip
            ' used later.
            ExD = Ex2 - ExR - ExA
            '
            Dim ElementZeilehöhe As Single = mKal_Zeilenhöhe

            ' Each bend is added as an arc in an H×H square, so its radius is H/2 = V, and
            ' straight segments stop V short of each corner. With a row height of 18, V = 3 and H
            ' = 6.
            Dim PuffergrösseV As Single = ElementZeilehöhe / 6
            Dim PuffergrösseH As Single = ElementZeilehöhe / 3
            '

            Dim E_el As clsTP.E_Element
            Dim Abh_el As clsTP.E_Element
            '
            E_el = gDok.Element(E_ix)
            If E_el Is Nothing Then Exit Sub
            Abh_el = gDok.Element(E_abh_ix)
            If Abh_el Is Nothing Then Exit Sub
            '
            Dim P_Pen As Pen
            Dim P_Brush As Brush
            '
            P_Pen = pen_Abh_Schwarz
            P_Brush = brush_Abh_Schwarz
            '
            If mVonAnzeigeModul = True Then
                If mVerweispfeileRot = True Then
                    Dim FarbeGeändert As Boolean = False
                    ' Both coordinates must be nonzero for a mouse position to count.
                    If mMausPosX <> 0 And mMausPosY <> 0 Then
                        If p_MausÜberEndpunkte(mMausPosX, mMausPosY, E_ix, E_abh_ix) = True Then
                            FarbeGeändert = True
                            '
                            P_Pen = pen_Abh_Rot
                            P_Brush = brush_Abh_Rot
                        End If
                    End If
                    '
                    If FarbeGeändert = False Then Exit Sub
                End If
            End If
            '
            If E_Fall <> 0 Then
                '
                Px = ExA
                Py = ExM
                Dim AnzTage As Single
                Dim AnzZeilen As Integer
                Dim ox, ox2, oy As Single
                '
                If E_Fall = 1 Then
                    '
                    '      -------------------------------------------------            
                    '                |     |				            -							    |        |	        
                    '	             |     |--				        |					     |        |              
                    '	             |         				        |               ---------|        |              
                    '	        																	|               |      
                    '				          																|               |------  
                    '				                                                            ---------
                    '
                    ' Start Abhängigkeit -> Start Element
                    AnzTage = DateDiff(DateInterval.Day, Abh_el.Beginn, E_el.Beginn)
                    '
                    AnzZeilen = E_z_ix - Abh_z_ix
                    '
                    tx = Px - AnzTage * mPixels_Pro_Tag
                    ty = Py - AnzZeilen * ElementZeilehöhe
                    '
                    ox = Px - PuffergrösseV * 4
                    ox2 = tx - PuffergrösseV * 4
                    ' The vertical leg runs 4 radii left of whichever start lies further left, so it
                    ' clears both bars.
                    If ox2 < ox Then ox = ox2
                    '
                    Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                    '
                    If AnzZeilen > 0 Then
                        '
                        '      -------------------------------------------------            
                        '                |     |				    --						    |        |	        
                        '	             |     |--				        |					     |        |              
                        '	             |         				        |               ---------|        |              
                        '	        																	|               |      
                        '				          																|               |------  
                        '				                                                            ---------
                        '
                        myPath.AddLine(Px, Py, ox + PuffergrösseV, Py)
                        myPath.AddArc(ox, Py - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, 90)
                        myPath.AddLine(ox, Py - PuffergrösseV, ox, ty + PuffergrösseV)
                        myPath.AddArc(ox, ty, PuffergrösseH, PuffergrösseH, 180, 90)
                        myPath.AddLine(ox + PuffergrösseV, ty, tx, ty)
                    Else
                        '
                        '      -------------------------------------------------            
                        '                |     |				        						    |        |	        
                        '	             |     |--				        |					     |        |              
                        '	             |         				    --					         ---------|        |              
                        '	        																	            |      
                        '				          																            |------  
                        '				                                                            ---------
                        '
                        myPath.AddLine(Px, Py, ox + PuffergrösseV, Py)
                        myPath.AddArc(ox, Py, PuffergrösseH, PuffergrösseH, 270, -90)
                        myPath.AddLine(ox, Py + PuffergrösseV, ox, ty - PuffergrösseV)
                        myPath.AddArc(ox, ty - PuffergrösseH, PuffergrösseH, PuffergrösseH, 180, -90)
                        myPath.AddLine(ox + PuffergrösseV, ty, tx, ty)
                    End If
                    '
                    g.DrawPath(P_Pen, myPath)
                    ' The path is disposed right after drawing; only the pen and brush fields live
                    ' across calls.
                    myPath.Dispose()
                    '
                    '
                    ' Pfeilspitze zeichnen
                    '
                    Dim MyPoints(2) As PointF     ' Points erstellen (Array von 3)
                    MyPoints(0).X = Px
                    MyPoints(0).Y = Py
                    MyPoints(1).X = Px - PuffergrösseH
                    MyPoints(1).Y = Py + PuffergrösseH
                    MyPoints(2).X = Px - PuffergrösseH
                    MyPoints(2).Y = Py - PuffergrösseH
                    g.FillPolygon(P_Brush, MyPoints)
                    '
                    '
                Else
                    ' Ende Abhängigkeit -> Start Element
                    Dim Datum_End As Date
                    ' A milestone is treated as ending the day before it begins, so the line meets
                    ' it at its start position.
                    Datum_End = Abh_el.EndeDatum
                    If Abh_el.IstMeilenstein = True Then
                        Datum_End = Abh_el.Beginn.AddDays(-1)
                    End If
                    '
                    ' Voheriges Element
                    AnzTage = DateDiff(DateInterval.Day, Datum_End, E_el.Beginn)
                    '
                    AnzZeilen = E_z_ix - Abh_z_ix
                    '
                    ty = Py - AnzZeilen * ElementZeilehöhe
                    ' The calculation steps back one inset to the cell start, back AnzTage-1 days,
                    ' then back one more inset. With Px 200, ExR 2, 10 pixels per day and AnzTage
                    ' 3, tx = 200-2-20-2 = 176.
                    tx = Px - ExR - (AnzTage - 1) * mPixels_Pro_Tag - ExR
                    '
                    ox = Px - PuffergrösseV * 4
                    ox2 = tx + PuffergrösseV * 4
                    If ox < ox2 Then
                        ' When the dependency ends too close to or right of the tip, two legs are
                        ' needed, kept at least H apart for their arcs. For example, ox 88 and ox2
                        ' 92 move ox to 86.
                        If ox2 - ox < PuffergrösseH Then ox = ox2 - PuffergrösseH
                    Else
                        ox = ox2
                    End If
                    '
                    Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                    '
                    If AnzZeilen > 0 Then
                        '
                        '      -------------------------------------------------            
                        '                |     |				|						    -        |	        
                        '	             |     |--				|    	         -----|          |              
                        '	             |         				|-----------------|     \-----|              
                        '	        																	            -        
                        '				          																          -
                        '				        															---------
                        '
                        oy = ty + ElementZeilehöhe / 2
                        myPath.AddLine(Px, Py, ox + PuffergrösseV, Py)
                        myPath.AddArc(ox, Py - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, 90)
                        ' The S route (left, up to oy, right to ox2, up to ty) is taken only when
                        ' the two legs differ. In the other branch ox equals ox2, so the
                        ' connecting line is vertical.
                        If ox < ox2 Then
                            myPath.AddLine(ox, Py - PuffergrösseV, ox, oy + PuffergrösseV)
                            myPath.AddArc(ox, oy, PuffergrösseH, PuffergrösseH, 180, 90)
                            myPath.AddLine(ox + PuffergrösseV, oy, ox2 - PuffergrösseV, oy)
                            myPath.AddArc(ox2 - PuffergrösseH, oy - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, -90)
                            myPath.AddLine(ox2, oy - PuffergrösseV, ox2, ty + PuffergrösseV)
                        Else
                            myPath.AddLine(ox, Py - PuffergrösseV, ox2, ty + PuffergrösseV)
                        End If
                        ' The last bend turns from the upward leg at ox2 into a leftward run
                        ' ending at tx on the dependency bar.
                        myPath.AddArc(ox2 - PuffergrösseH, ty, PuffergrösseH, PuffergrösseH, 0, -90)
                        myPath.AddLine(ox2 - PuffergrösseV, ty, tx, ty)
                    Else
                        '
                        '      -------------------------------------------------            
                        '                |     |				|						     |        |	        
                        '	             |     |--				|    	         ---------|        |              
                        '	             |         				|-----------------|    /-----|              
                        '	        																	            |       
                        '				          																          |
                        '				        															  ------ ---------
                        '
                        oy = ty - ElementZeilehöhe / 2
                        myPath.AddLine(Px, Py, ox + PuffergrösseV, Py)
                        myPath.AddArc(ox, Py, PuffergrösseH, PuffergrösseH, 270, -90)
                        If ox < ox2 Then
                            myPath.AddLine(ox, Py + PuffergrösseV, ox, oy - PuffergrösseV)
                            myPath.AddArc(ox, oy - PuffergrösseH, PuffergrösseH, PuffergrösseH, 180, -90)
                            myPath.AddLine(ox + PuffergrösseV, oy, ox2 - PuffergrösseV, oy)
                            myPath.AddArc(ox2 - PuffergrösseH, oy, PuffergrösseH, PuffergrösseH, -90, 90)
                            myPath.AddLine(ox2, oy + PuffergrösseV, ox2, ty - PuffergrösseV)
                        Else
                            myPath.AddLine(ox, Py + PuffergrösseV, ox2, ty - PuffergrösseV)
                        End If
                        myPath.AddArc(ox2 - PuffergrösseH, ty - PuffergrösseH, PuffergrösseH, PuffergrösseH, 0, 90)
                        myPath.AddLine(ox2 - PuffergrösseV, ty, tx, ty)
                    End If
                    '
                    g.DrawPath(P_Pen, myPath)
                    myPath.Dispose()
                    '
                    ' Pfeilspitze zeichnen
                    '
                    Dim MyPoints(2) As PointF     ' Points erstellen (Array von 3)
                    MyPoints(0).X = Px
                    MyPoints(0).Y = Py
                    MyPoints(1).X = Px - PuffergrösseH
                    MyPoints(1).Y = Py + PuffergrösseH
                    MyPoints(2).X = Px - PuffergrösseH
                    MyPoints(2).Y = Py - PuffergrösseH
                    g.FillPolygon(P_Brush, MyPoints)
                    '
                End If
            End If
            '
            '
            ' ------------------------------------------------------
            If Abh_Fall <> 0 Then
                '
                Px = ExA + ExD
                Py = ExM
                Dim AnzTage As Single
                Dim AnzZeilen As Integer
                Dim ox, ox2, oy As Single
                '
                '
                If Abh_Fall = 1 Then
                    ' Start Abhängigkeit -> Ende Element
                    '
                    '      -------------------------------------------------            
                    '                |     |				            -							    |        |	        
                    '	             |     |--				        |					     |        |              
                    '	             |         				        |               ---------|        |              
                    '	        																	|               |      
                    '				          																|               |------  
                    '				                                                            ---------
                    '
                    Dim Datum_End As Date
                    ' The same milestone rule applies to this element: its end counts as the day
                    ' before its start.
                    Datum_End = E_el.EndeDatum
                    If E_el.IstMeilenstein = True Then
                        Datum_End = E_el.Beginn.AddDays(-1)
                    End If
                    ' Days from the dependency's start to this element's end. For example, start
                    ' day 1 and end day 6 give 5.
                    AnzTage = DateDiff(DateInterval.Day, Abh_el.Beginn, Datum_End)
                    '
                    AnzZeilen = E_z_ix - Abh_z_ix
                    '
                    tx = Px + ExR - (AnzTage + 1) * mPixels_Pro_Tag + ExR
                    ty = Py - AnzZeilen * ElementZeilehöhe
                    '
                    ox = Px + PuffergrösseV * 4
                    ox2 = tx - PuffergrösseV * 4
                    If ox > ox2 Then
                        If ox - ox2 < PuffergrösseH Then ox = ox2 + PuffergrösseH
                    Else
                        ox = ox2
                    End If
                    '
                    Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                    '
                    If AnzZeilen > 0 Then
                        '
                        '      -------------------------------------------------            
                        '                |     |				    --						    |        |	        
                        '	             |     |--				        |					     |        |              
                        '	             |         				        |               ---------|        |              
                        '	        																	|               |      
                        '				          																|               |------  
                        '				                                                            ---------
                        '
                        oy = ty + ElementZeilehöhe / 2
                        myPath.AddLine(Px, Py, ox - PuffergrösseV, Py)
                        myPath.AddArc(ox - PuffergrösseH, Py - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, -90)
                        If ox > ox2 Then
                            myPath.AddLine(ox, Py - PuffergrösseV, ox, oy + PuffergrösseV)
                            myPath.AddArc(ox - PuffergrösseH, oy, PuffergrösseH, PuffergrösseH, 0, -90)
                            myPath.AddLine(ox - PuffergrösseV, oy, ox2 + PuffergrösseV, oy)
                            myPath.AddArc(ox2, oy - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, 90)
                            myPath.AddLine(ox2, oy - PuffergrösseV, ox2, ty + PuffergrösseV)
                        Else
                            ' Reached only when ox was set equal to ox2, so this is a straight
                            ' vertical leg.
                            myPath.AddLine(ox, Py - PuffergrösseV, ox2, ty + PuffergrösseV)
                        End If

                        ' The final bend turns into a rightward run from the leg to tx.
                        myPath.AddArc(ox2, ty, PuffergrösseH, PuffergrösseH, 180, 90)
                        myPath.AddLine(ox2 + PuffergrösseV, ty, tx, ty)
                    Else
                        '
                        '      -------------------------------------------------            
                        '                |     |				|						     |        |	        
                        '	             |     |--				|    	         ---------|        |              
                        '	             |         				|-----------------|    /-----|              
                        '	        																	            |       
                        '				          																          |
                        '				        															  ------ ---------
                        '
                        oy = ty - ElementZeilehöhe / 2

                        myPath.AddLine(Px, Py, ox - PuffergrösseV, Py)
                        myPath.AddArc(ox - PuffergrösseH, Py, PuffergrösseH, PuffergrösseH, 270, 90)
                        If ox > ox2 Then
                            myPath.AddLine(ox, Py + PuffergrösseV, ox, oy - PuffergrösseV)
                            myPath.AddArc(ox - PuffergrösseH, oy - PuffergrösseH, PuffergrösseH, PuffergrösseH, 0, 90)
                            myPath.AddLine(ox - PuffergrösseV, oy, ox2 + PuffergrösseV, oy)
                            myPath.AddArc(ox2, oy, PuffergrösseH, PuffergrösseH, 270, -90)
                            myPath.AddLine(ox2, oy + PuffergrösseV, ox2, ty - PuffergrösseV)
                        Else
                            myPath.AddLine(ox, Py + PuffergrösseV, ox2, ty - PuffergrösseV)
                        End If
                        myPath.AddArc(ox2, ty - PuffergrösseH, PuffergrösseH, PuffergrösseH, 180, -90)
                        myPath.AddLine(ox2 + PuffergrösseV, ty, tx, ty)
                    End If
                    ' The route and arrowhead both sit right of the tip, with the arrowhead
                    ' pointing left into the element's end.
                    g.DrawPath(P_Pen, myPath)
                    myPath.Dispose()
                    '
                    ' Pfeilspitze zeichnen
                    '
                    Dim MyPoints(2) As PointF     ' Points erstellen (Array von 3)
                    MyPoints(0).X = Px
                    MyPoints(0).Y = Py
                    MyPoints(1).X = Px + PuffergrösseH
                    MyPoints(1).Y = Py + PuffergrösseH
                    MyPoints(2).X = Px + PuffergrösseH
                    MyPoints(2).Y = Py - PuffergrösseH
                    g.FillPolygon(P_Brush, MyPoints)
                Else
                    ' Ende Abhängigkeit -> Ende Element
                    Dim Datum_End As Date
                    ' Both ends go through Datum_Ende, so a milestone on either side is shifted to
                    ' the day before its start.
                    Datum_End = Datum_Ende(E_ix)
                    Dim Abh_End As Date
                    Abh_End = Datum_Ende(E_abh_ix)

                    ' Voheriges Element
                    AnzTage = DateDiff(DateInterval.Day, Abh_End, Datum_End)
                    '
                    AnzZeilen = E_z_ix - Abh_z_ix
                    '
                    ty = Py - AnzZeilen * ElementZeilehöhe
                    tx = Px - AnzTage * mPixels_Pro_Tag
                    '
                    ox = Px + PuffergrösseV * 4
                    ox2 = tx + PuffergrösseV * 4
                    ' The leg goes 4V right of whichever end lies further right, so it clears both
                    ' bars, as in the start-to-start case.
                    If ox2 > ox Then ox = ox2
                    '
                    Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                    '
                    If AnzZeilen > 0 Then
                        '
                        '      -------------------------------------------------            
                        '                |     |				    --						    |        |	        
                        '	             |     |--				        |					     |        |              
                        '	             |         				        |               ---------|        |              
                        '	        																	|               |      
                        '				          																|               |------  
                        '				                                                            ---------
                        '
                        myPath.AddLine(Px, Py, ox - PuffergrösseV, Py)
                        myPath.AddArc(ox - PuffergrösseH, Py - PuffergrösseH, PuffergrösseH, PuffergrösseH, 90, -90)
                        myPath.AddLine(ox, Py - PuffergrösseV, ox, ty + PuffergrösseV)
                        myPath.AddArc(ox - PuffergrösseH, ty, PuffergrösseH, PuffergrösseH, 0, -90)
                        myPath.AddLine(ox - PuffergrösseV, ty, tx, ty)
                    Else
                        '
                        '      -------------------------------------------------            
                        '                |     |				|						     |        |	        
                        '	             |     |--				|    	         ---------|        |              
                        '	             |         				|-----------------|    /-----|              
                        '	        																	            |       
                        '				          																          |
                        '				        															  ------ ---------
                        '
                        myPath.AddLine(Px, Py, ox - PuffergrösseV, Py)
                        myPath.AddArc(ox - PuffergrösseH, Py, PuffergrösseH, PuffergrösseH, -90, 90)
                        myPath.AddLine(ox, Py + PuffergrösseV, ox, ty - PuffergrösseV)
                        myPath.AddArc(ox - PuffergrösseH, ty - PuffergrösseH, PuffergrösseH, PuffergrösseH, 0, 90)
                        myPath.AddLine(ox - PuffergrösseV, ty, tx, ty)
                    End If
                    ' The path is drawn and disposed just as in the other three cases.
                    g.DrawPath(P_Pen, myPath)
                    myPath.Dispose()
                    '
                    ' Pfeilspitze zeichnen
                    '
                    Dim MyPoints(2) As PointF     ' Points erstellen (Array von 3)
                    MyPoints(0).X = Px
                    MyPoints(0).Y = Py
                    MyPoints(1).X = Px + PuffergrösseH
                    MyPoints(1).Y = Py + PuffergrösseH
                    MyPoints(2).X = Px + PuffergrösseH
                    MyPoints(2).Y = Py - PuffergrösseH
                    g.FillPolygon(P_Brush, MyPoints)
                    '
                End If
                '
            End If
            '
            '
            ' ------------------------------------------------------
            If mVonAnzeigeModul = True Then
                If mVerweispfeileRot = False Then
                    p_VV_add(Px, Py, tx, ty, E_Fall, Abh_Fall, E_ix, E_abh_ix)
                End If
            End If
        End If

    End Sub
    '
    Private Sub p_VV_add(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer,
                         ByVal AbhS_Typ As Integer, ByVal AbhE_Typ As Integer, ByVal E_ix As Integer, ByVal E_abh_ix As Integer)
        ' The array starts with 100 slots and grows by 100 whenever the next pair would not fit.
        ' For example, with length 100 and XXanz 98, slots 98 and 99 are still used without
        ' growing.
        If XX Is Nothing Then
            ReDim XX(99)
        Else
            If XXanz + 1 > XX.Length - 1 Then ReDim Preserve XX(XX.Length + 99)
        End If
        '
        Dim Breite As Integer
        ' The boxes are squares 0.6 rows wide; a row height of 20 gives Breite 12.
        Breite = mKal_Zeilenhöhe * 0.6F
        '
        With XX(XXanz)
            ' The arrowhead box lies on the side where the arrowhead and line are: left of a
            ' start-side tip, right of an end-side tip. Exactly one of the two types is nonzero,
            ' so x1 is always set.
            If AbhS_Typ <> 0 Then
                .x1 = x1 - Breite
            End If
            If AbhE_Typ <> 0 Then
                .x1 = x1
            End If
            ' This centres the box vertically. For a tip at (100,50) on the start side with Breite
            ' 12, the box spans x 88..100 and y 44..56.
            .y1 = y1 - Breite / 2
        End With
        '
        XXanz += 1
        ' The far-end box covers the line's side of tx: right of it when the line meets a
        ' dependency's end (type 2), and left of it when the line meets a start (type 1).
        With XX(XXanz)
            If AbhS_Typ = 2 Or AbhE_Typ = 2 Then
                .x1 = x2
            End If
            If AbhS_Typ = 1 Or AbhE_Typ = 1 Then
                .x1 = x2 - Breite
            End If
            .y1 = y2 - Breite / 2
        End With
        '
        XXanz += 1
        '
        For i = XXanz - 2 To XXanz - 1
            With XX(i)
                .x2 = .x1 + Breite
                .y2 = .y1 + Breite
                .E_ix = E_ix
                .E_abh_ix = E_abh_ix
            End With
        Next
    End Sub
    '
    Public Function MausÜberEndpunkt(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Reports whether the point lies in any recorded box, regardless of which arrow it belongs
        ' to; right and bottom edges are excluded.
        For i = 0 To XXanz - 1
            With XX(i)
                If x >= .x1 And x < .x2 Then
                    If y >= .y1 And y < .y2 Then
                        '
                        MausÜberEndpunkt = True
                        Exit Function
                    End If
                End If
            End With
        Next
        MausÜberEndpunkt = False
    End Function
    '
    Private Function p_MausÜberEndpunkte(ByVal x As Integer, ByVal y As Integer, ByVal E_ix As Integer, ByVal E_abh_ix As Integer) As Boolean
        For i = 0 To XXanz - 1
            With XX(i)
                If x >= .x1 And x < .x2 Then
                    If y >= .y1 And y < .y2 Then
                        If E_ix = .E_ix Then

                            If i Mod 2 = 0 Then     'Modulo:  Rest einer Ganzzahldivision
                                '
                                p_MausÜberEndpunkte = True
                                Exit Function
                            Else
                                If E_abh_ix = .E_abh_ix Then
                                    '
                                    p_MausÜberEndpunkte = True
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Next
        p_MausÜberEndpunkte = False
    End Function
    '
    Public Function MausÜberEndpunkt_AlleAbhängigkeiten(ByVal x As Integer, ByVal y As Integer) As String
        ' This is a quick exit when the point hits no box at all, so the scan over every
        ' dependency below is skipped.
        If MausÜberEndpunkt(x, y) = False Then
            Return Nothing
        End If
        '
        Dim Txt As String = Nothing
        Dim E As clsTP.E_Element
        Dim Anzahl As Integer
        '
        Dim XYanz As Integer
        Dim AbhTyp As String
        Dim E_abhIX As Integer
        Dim z As String
        '
        Anzahl = gDok.ElementAnzahl
        '
        For E_ix = 0 To Anzahl - 1
            E = gDok.Element(E_ix)
            If E.Abh Is Nothing = False Then
                XYanz = E.Abh.Length
                For i = 0 To XYanz - 1
                    AbhTyp = E.Abh(i).Typ
                    E_abhIX = gDok.ElementIndex(E.Abh(i).E_ID)
                    If E_abhIX >= 0 Then
                        If p_MausÜberEndpunkte(x, y, E_ix, E_abhIX) = True Then
                            ' One line per matched dependency: element index, type string and
                            ' dependency index separated by tabs, with lines joined by newlines.
                            z = E_ix.ToString & vbTab & AbhTyp & vbTab & E_abhIX.ToString
                            If Txt Is Nothing Then
                                Txt = z
                            Else
                                Txt &= vbNewLine & z
                            End If
                        End If
                    End If
                Next
            End If
        Next
        ' Nothing when no pair matched, otherwise the joined lines.
        Return Txt
    End Function

    ''' <summary>
    ''' End date of an element for the end-to-end arrow. A milestone ends the day before its start,
    ''' as in the start-side cases above.
    ''' </summary>
    Private Function Datum_Ende(ByVal E_ix As Integer) As Date
        Dim E As clsTP.E_Element = gDok.Element(E_ix)
        ' In the end-to-end case, a milestone dependency starting on day 10 counts as ending on
        ' day 9, so with an element ending on day 14, AnzTage becomes 5.
        If E.IstMeilenstein Then Return E.Beginn.AddDays(-1)
        Return E.EndeDatum
    End Function

End Class
