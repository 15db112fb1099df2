''' <summary>
''' Sets the start dates of tasks and subtasks from their dependencies (clsTP.E_Element.Abh), through
''' gDok's working-day calendar.
''' </summary>
Public Class clsAbhängigkeit

    Public Fehlertext As String

    ''' <summary>
    ''' Elements are settled after the elements they depend on. Returns 1 when a start date changed,
    ''' otherwise 0, and 2 when the dependencies form a cycle; Fehlertext then names its elements and
    ''' no date is changed.
    ''' </summary>
    Public Function Abhängigkeiten_testen() As Integer
        Fehlertext = Nothing
        Dim Anzahl As Integer = gDok.ElementAnzahl
        ' 0 offen, 1 in Arbeit (auf dem Pfad), 2 geordnet
        Dim Status(Anzahl) As Integer
        Dim Reihenfolge As New List(Of Integer)
        Dim Pfad As New List(Of Integer)
        For i As Integer = 0 To Anzahl - 1
            If Not p_Ordnen(i, Status, Reihenfolge, Pfad) Then Return 2
        Next

        Dim Ergebnis As Integer = 0
        For Each i As Integer In Reihenfolge
            If p_BeginnSetzen(i) Then Ergebnis = 1
        Next
        Return Ergebnis
    End Function

    Private Function p_Ordnen(i As Integer, Status() As Integer, Reihenfolge As List(Of Integer), Pfad As List(Of Integer)) As Boolean
        If Status(i) = 2 Then Return True
        If Status(i) = 1 Then
            ' i steht bereits auf dem Pfad: von dort bis zum Ende ist der Kreis
            Dim s As String = "Die Abhängigkeiten bilden einen Kreis:"
            For k As Integer = Pfad.IndexOf(i) To Pfad.Count - 1
                s &= vbCrLf & String.Format("Nr. {0}  {1}", 1 + Pfad(k), gDok.Element(Pfad(k)).Text)
            Next
            Fehlertext = s
            Return False
        End If

        Status(i) = 1
        Pfad.Add(i)
        For Each v As Integer In p_Vorgänger(i)
            If Not p_Ordnen(v, Status, Reihenfolge, Pfad) Then Return False
        Next
        Pfad.RemoveAt(Pfad.Count - 1)
        Status(i) = 2
        Reihenfolge.Add(i)
        Return True
    End Function

    ''' <summary>
    ''' The elements whose dates this one follows: those its dependencies name (an unknown ID is
    ''' skipped), or for a summary task its subtasks.
    ''' </summary>
    Private Function p_Vorgänger(i As Integer) As List(Of Integer)
        Dim Liste As New List(Of Integer)
        Dim E As clsTP.E_Element = gDok.Element(i)
        If E.IstSammelvorgang Then
            For k As Integer = 1 To gDok.AnzahlTeilvorgängeInSammelvorgang(i)
                Liste.Add(i + k)
            Next
        ElseIf E.Abh IsNot Nothing Then
            For Each a As clsTP.E_Element.E_Element_Abh In E.Abh
                Dim ix As Integer = gDok.ElementIndex(a.E_ID)
                If ix >= 0 Then Liste.Add(ix)
            Next
        End If
        Return Liste
    End Function

    ''' <summary>
    ''' The latest start that the element's dependencies give. Returns True when Beginn changed.
    ''' </summary>
    Private Function p_BeginnSetzen(i As Integer) As Boolean
        Dim E As clsTP.E_Element = gDok.Element(i)
        If E.IstSammelvorgang OrElse E.Abh Is Nothing Then Return False

        Dim Beginn As Date = Date.MinValue
        For Each a As clsTP.E_Element.E_Element_Abh In E.Abh
            Dim ix As Integer = gDok.ElementIndex(a.E_ID)
            If ix < 0 Then Continue For
            Dim Anfang As Date = gDok.DatumVon(ix)
            ' A summary task without subtasks has no dates.
            If Anfang = Date.MinValue Then Continue For
            Dim V As clsTP.E_Element = gDok.Element(ix)
            ' A milestone ends the day before its start, as clsTP_ReferTo draws it.
            Dim Ende As Date = If(V.IstMeilenstein, V.Beginn.AddDays(-1), gDok.DatumBis(ix))

            Dim D As Date
            Select Case a.Typ
                Case "EA" : D = gDok.DatumElementAnfang(Ende, 0, E.FTage)
                Case "AA" : D = Anfang
                Case "EE" : D = Ende
                Case "AE" : D = Anfang.AddDays(-1)
                    If Not E.FTage Then D = gDok.DatumNächsterArbeitstag(D, True)
                Case Else : Continue For
            End Select
            If a.Diff <> 0 Then
                ' DatumNachXTagen leaves its last step unchecked: it is moved on in the direction
                ' of the shift.
                D = gDok.DatumNachXTagen(D, a.Diff, Not a.Diff_fT)
                If Not a.Diff_fT Then D = gDok.DatumNächsterArbeitstag(D, a.Diff < 0)
            End If
            ' EE and AE give the end; the start follows from it and the element's own duration.
            If a.Typ = "EE" Or a.Typ = "AE" Then D = gDok.DatumElementAnfang(D, E.Dauer, E.FTage)
            If Not E.FTage Then D = gDok.DatumNächsterArbeitstag(D)
            If D > Beginn Then Beginn = D
        Next

        If Beginn = Date.MinValue OrElse Beginn = E.Beginn Then Return False
        E.Beginn = Beginn
        Return True
    End Function

End Class
