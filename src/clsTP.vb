' Wraps one DokTP schedule document and provides editing, working-day date arithmetic, visibility
' and row mapping, and float calculation over its flat element array. A Sammelvorgang owns the
' unbroken run of Teilvorgang elements directly after it, so grouping depends only on array order,
' and the insert, move, date, amount and row methods all walk that order. Every converted document
' value exists twice: as a zz_ string that XmlSerializer reads and writes, and as a typed
' XmlIgnore field used in code. Setting Dok_XMLString deserializes the text and then fills the
' typed fields, and reading it first writes the typed fields back into the strings. Working-day
' results depend on the weekday table filled by WochenendeSetzen and on the holiday list in
' Head.Feiertage, so both must be in place before dates are computed.
Option Strict On
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

Public Class clsTP
   ''' <summary>
   ''' The whole document. Reset and a successful Dok_XMLString assignment replace this reference,
   ''' so any reference to the old document or its parts held elsewhere keeps pointing at the old
   ''' object.
   ''' </summary>
   Public TP As DokTP
   ''' <summary>
   ''' 0 after a successful load and 1 after the last Dok_XMLString assignment failed to
   ''' deserialize; Reset alone does not change it.
   ''' </summary>
   Private mLastError As Integer
   ''' <summary>
   ''' Working-day flag per weekday, indexed by the DayOfWeek value (0 = Sunday up to 6 = Saturday).
   ''' Only WochenendeSetzen fills it, and IstWochenende reads it.
   ''' </summary>
   Private mWochenArbeitstage(0 To 6) As Boolean
   ''' <summary>
   ''' Shared state for the float calculation: the mode chosen by Puffer or PufferGesamt, and the
   ''' project end date. Both are set before the recursive p_PufferBerechnen runs and are read at
   ''' every level of it.
   ''' </summary>
   Private mPuffer_Gesamt As Boolean
   Private mPuffer_Enddatum As Date

   Public Sub New()
      Call Me.Reset()
   End Sub

   ''' <summary>
   ''' Starts a fresh empty document. DokTP's constructor supplies Doc, App, Head and Body,
   ''' Body.Element stays Nothing, and passing Nothing to WochenendeSetzen restores the default
   ''' week.
   ''' </summary>
   Public Sub Reset()
      Me.TP = Nothing
      Me.TP = New DokTP
      ' Wochenende standardisiert (1 = Arbeitstag)
      Call Me.WochenendeSetzen(Nothing)
   End Sub


#Region "Dokument lesen und speichern"
   ''' <summary>
   ''' Überträgt Daten auf Code zur Typisierung.
   ''' Gelesen werden kann dieser Code als XML-String.
   ''' </summary>
   Public Property Dok_XMLString As String
      Get
         ' XmlSerializer writes only the zz_ string members, so the typed fields are copied into
         ' them first. Reading this property therefore changes the zz_ fields of TP.
         Call Me.p_Arbeitsvariablen(False)
         Return Dok_Serialize(Me.TP)
      End Get
      Set(value As String)
         ' On success TP already holds the new document, but its typed fields keep their defaults
         ' until p_Arbeitsvariablen(True) parses the strings.
         If Me.Dok_Deserialize(Me.TP, value) Then
            mLastError = 0
            ' TP weiter aufbereiten
            Call Me.p_Arbeitsvariablen(True)
         Else
            ' Dok_Deserialize has already set TP to Nothing here. Reset builds an empty document
            ' and the default week so other members do not hit a null TP, while LastError keeps
            ' the value 1.
            mLastError = 1
            Me.Reset()
         End If
      End Set
   End Property

   Public ReadOnly Property LastError As Integer
      Get
         Return mLastError
      End Get
   End Property

   Public ReadOnly Property TerminplanVorhanden As Boolean
      Get
         ' Any exception while reading, such as a null TP.Doc, counts as no document. A document
         ' counts as present only if it loaded without error and has a non-blank DokName.
         Try
            If mLastError <> 0 Then Return False
            If Not String.IsNullOrWhiteSpace(Me.TP.Doc.DokName) Then Return True
         Catch ex As Exception
         End Try
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Returns the earliest start date, with the time removed, over all elements except
   ''' Sammelvorgang elements, which have no Beginn of their own. Nur1Mal seeds the minimum with the
   ''' first element found. With no elements, or only Sammelvorgang elements, today's date is
   ''' returned.
   ''' </summary>
   Public Function DatumÄltestes() As Date
      Dim D As Date = Date.MinValue
      Dim Nur1Mal As Boolean = False
      With Me.TP.Body
         If .Element IsNot Nothing Then
            For i As Integer = 0 To .Element.Length - 1
               With .Element(i)
                  If .ElementTyp <> enumElementTyp.Sammelvorgang Then
                     Dim Dtm As Date = .Beginn.Date
                     If Nur1Mal Then
                        If Dtm < D Then D = Dtm
                     Else
                        Nur1Mal = True
                        D = Dtm
                     End If
                  End If
               End With
            Next
         End If
      End With
      If Nur1Mal Then
         Return D
      Else
         Return Today
      End If
   End Function

   ''' <summary>
   ''' Returns the latest end date over non-Sammelvorgang elements. The value comes from DatumBis
   ''' and so from EndeDatum, which applies the working-day rules. Seeding and the Today fallback
   ''' work as in DatumÄltestes, and p_Puffer uses the result as the project end.
   ''' </summary>
   Public Function DatumNeustes() As Date
      Dim D As Date = Date.MaxValue
      Dim Nur1Mal As Boolean = False
      With Me.TP.Body
         If .Element IsNot Nothing Then
            For i As Integer = 0 To .Element.Length - 1
               If .Element(i).ElementTyp <> enumElementTyp.Sammelvorgang Then
                  Dim Dtm As Date = Me.DatumBis(i).Date
                  If Nur1Mal Then
                     If Dtm > D Then D = Dtm
                  Else
                     Nur1Mal = True
                     D = Dtm
                  End If
               End If
            Next
         End If
      End With
      If Nur1Mal Then
         Return D
      Else
         Return Today
      End If
   End Function
#End Region


#Region "Element und Element-Eigenschaften"
   Public ReadOnly Property ElementAnzahl() As Integer
      Get
         With Me.TP.Body
            If .Element IsNot Nothing Then
               Return .Element.Length
            Else
               Return 0
            End If
         End With
      End Get
   End Property

   ''' <summary>
   ''' Default property, so an instance can be indexed directly. An out-of-range index reads as
   ''' Nothing, and a write to it is ignored without error, so callers must check the result.
   ''' </summary>
   Default Public Property Element(ByVal ElementIndex As Integer) As E_Element
      Get
         With Me.TP.Body
            If .Element IsNot Nothing Then
               If ElementIndex >= 0 And ElementIndex < .Element.Length Then
                  Return .Element(ElementIndex)
               End If
            End If
            Return Nothing
         End With
      End Get
      Set(value As E_Element)
         With Me.TP.Body
            If .Element IsNot Nothing Then
               If ElementIndex >= 0 And ElementIndex < .Element.Length Then
                  .Element(ElementIndex) = value
               End If
            End If
         End With
      End Set
   End Property
   ''' <summary>
   ''' An invalid index reads as 0, which is not a member of enumElementTyp. ElementEinfügen relies
   ''' on this to detect a missing index.
   ''' </summary>
   Public Property ElementTyp(ByVal ElementIndex As Integer) As enumElementTyp
      Get
         With Me.TP.Body
            If .Element IsNot Nothing Then
               If ElementIndex >= 0 And ElementIndex < .Element.Length Then
                  Return .Element(ElementIndex).ElementTyp
               End If
            End If
            Return CType(0, enumElementTyp)
         End With
      End Get
      Set(value As enumElementTyp)
         With Me.TP.Body
            If .Element IsNot Nothing Then
               If ElementIndex >= 0 And ElementIndex < .Element.Length Then
                  .Element(ElementIndex).ElementTyp = value
               End If
            End If
         End With
      End Set
   End Property


   ''' <summary>
   ''' Nächstmögliche neue Element-ID
   ''' </summary>
   Public ReadOnly Property NächsteElementID() As Integer
      Get
         ' One above the highest existing ID, or 1 for an empty list. For example, IDs 3, 7 and 5
         ' give 8. Free IDs below the maximum are not reused.
         With Me.TP.Body
            Dim ID As Integer = 1
            If .Element IsNot Nothing Then
               For i As Integer = 0 To .Element.Length - 1
                  If .Element(i).ID >= ID Then ID = .Element(i).ID + 1
               Next
            End If
            Return ID
         End With
      End Get
   End Property

   ''' <summary>
   ''' Element über die ID suchen, als Rückmeldung Index. 
   ''' Gibt es ein Element mit der jeweiligen ID im Dok nicht, wird -1 zurückgegeben.
   ''' </summary>
   Public ReadOnly Property ElementIndex(ByVal ElementID As Integer) As Integer
      Get
         ' Linear search in which the first index with a matching ID wins. An ID that no element
         ' carries, such as the ID of a deleted element, gives -1.
         With Me.TP.Body
            If .Element IsNot Nothing Then
               For i As Integer = 0 To .Element.Length - 1
                  If .Element(i).ID = ElementID Then Return i
               Next
            End If
            Return -1
         End With
      End Get
   End Property

   ''' <summary>
   ''' Gibt den Text für ein Abhängigkeitselement zurück.
   ''' </summary>
   ''' <param name="Typ">
   ''' Text, mit dem Typ eingeleitet wird.
   ''' </param>
   ''' <param name="iE">Element-Index</param>
   ''' <param name="iE_abh">Elementindex für den aktuellen Eintrag in der Element-Abhängigkeitsauflistung</param>
   Public Function Element_TextAbhängigkeit(ByVal Typ As String, ByVal iE As Integer, ByVal iE_abh As Integer) As String
      Try
         ' Builds the dependency line: element iE_abh first, then the Pfeil character, then
         ' element iE, each with its 1-based number in brackets. For an index out of range,
         ' Element returns Nothing, the .Text access throws, and the catch turns that into
         ' Nothing.
         Dim Pfeil As String = ChrW(&H2794)
         Return String.Format("{0}:    {4}  [#{3}]    {5}    {2}  [#{1}]", Typ, (1 + iE).ToString, Me.Element(iE).Text, (1 + iE_abh).ToString, Me.Element(iE_abh).Text, Pfeil)
      Catch ex As Exception
      End Try
      Return Nothing
   End Function
#End Region

#Region "Elemente allgemein (Sammelvorgang)"
   ''' <summary>
   ''' Terminplan hat Sammelvorgänge ja / nein
   ''' </summary>
   Public ReadOnly Property TerminplanHatSammelvorgänge() As Boolean
      Get
         With Me.TP.Body
            If .Element IsNot Nothing Then
               For i As Integer = 0 To .Element.Length - 1
                  If .Element(i).ElementTyp = enumElementTyp.Sammelvorgang Then Return True
               Next
            End If
         End With
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Anzahl Teilvorgänge eines Sammelvorgangs (Elementtyp=Sammelvorgang)
   ''' bzw. des übergeordneten Sammelvorgangs eines Teilvorgangs (Elementtyp=Teilvorgang)
   ''' </summary>
   ''' <param name="ElementIndex">Index des übergebenen Elements (muss ein Sammelvorgang/Teilvorgang sein)</param>
   ''' <returns>
   ''' Gibt es keine Teilvorgänge, wird 0 wird zurückgegeben.
   ''' 
   ''' Wird ein Sammelvorgang als Bezugselement übergeben, wird die Anzahl der zugeordneten TV zurückgegeben.
   ''' Bei einem Teilvorgang wird die Anzahl der TV des zugehörigen Sammelvorgangs zurückgegeben.
   ''' Bei anderen Elementtypen wird 0 zurückgegeben.
   ''' </returns>
   Public ReadOnly Property AnzahlTeilvorgängeInSammelvorgang(ByVal ElementIndex As Integer) As Integer
      Get
         ' Grouping is purely positional. A Sammelvorgang owns the unbroken run of Teilvorgang
         ' elements that follows it, and the count stops at the first element of any other type or
         ' at the end of the list. For example, types S, T, T, V, T at indexes 0 to 4 give 2 for
         ' index 0, and the Teilvorgang at index 4 is not counted.
         If Me.ElementTyp(ElementIndex) = enumElementTyp.Sammelvorgang Then
            'Bei Sammelvorgang, Anzahl zugehörige TV zurückgeben
            Dim Anz As Integer = 0
            For i As Integer = ElementIndex + 1 To Me.ElementAnzahl - 1
               If Me.ElementTyp(i) <> enumElementTyp.Teilvorgang Then Exit For
               Anz += 1
            Next
            Return Anz
         ElseIf Me.ElementTyp(ElementIndex) = enumElementTyp.Teilvorgang Then
            'Bei Teilvorgang, Anzahl des zugehörigen Sammelvorgangs zurückgeben
            For i As Integer = ElementIndex - 1 To 0 Step -1
               ' A Teilvorgang walks back to the nearest Sammelvorgang above it, passing over
               ' elements of any type, and reports that group's count. In the example above, index
               ' 4 finds index 0 and also returns 2. With no Sammelvorgang above it, the result is
               ' 0.
               If Me.ElementTyp(i) = enumElementTyp.Sammelvorgang Then
                  Return Me.AnzahlTeilvorgängeInSammelvorgang(i)
               End If
            Next
            Return 0
         Else
            Return 0
         End If
      End Get
   End Property
#End Region

   ''' <summary>
   ''' Anzahl sichtbarer Elemente (Sammelvorgänge werden immer angezeigt,
   ''' die zugehörigen Teilvorgänge je nach Sammelvorgang-Eigenschaft)
   ''' </summary>
   Public ReadOnly Property ElementeSichtbarAnzahl() As Integer
      Get
         ' Vorgang and Sammelvorgang elements always count. A Teilvorgang counts only if its own
         ' Verbergen is False and the last Sammelvorgang before it was not hidden. grpSichtbar
         ' starts True and only a Sammelvorgang changes it, so a Vorgang between groups does not
         ' reset it. ListeElementeSichtbar sizes its array from this count, so both must apply the
         ' same rules.
         Dim Anz As Integer = 0
         With Me.TP.Body
            If .Element IsNot Nothing Then
               Dim grpSichtbar As Boolean = True
               For Each Element As E_Element In .Element
                  Select Case Element.ElementTyp
                     Case enumElementTyp.Vorgang
                        Anz += 1
                     Case enumElementTyp.Sammelvorgang
                        grpSichtbar = Not Element.Verbergen
                        Anz += 1
                     Case enumElementTyp.Teilvorgang
                        If grpSichtbar AndAlso Not Element.Verbergen Then Anz += 1
                  End Select
               Next
            End If
         End With
         Return Anz
      End Get
   End Property
   ''' <summary>
   ''' Indizes der sichtbaren Elemente (Sammelvorgänge werden immer angezeigt,
   ''' die zugehörigen Teilvorgänge je nach Sammelvorgang-Eigenschaft)
   ''' </summary>
   Public ReadOnly Property ListeElementeSichtbar() As Integer()
      Get
         ' Returns Nothing rather than an empty array when nothing is visible; otherwise the
         ' element indexes in list order. For example, S (hidden), T, T, V, S, T (hidden) at
         ' indexes 0 to 5 give {0, 3, 4}.
         Dim Liste() As Integer = Nothing
         Dim Anzahl As Integer = Me.ElementeSichtbarAnzahl
         If Anzahl = 0 Then Return Nothing
         Array.Resize(Liste, Anzahl)
         Dim Ix As Integer = 0
         With Me.TP.Body
            Dim grpSichtbar As Boolean = True
            For i As Integer = 0 To .Element.Length - 1
               Select Case .Element(i).ElementTyp
                  Case enumElementTyp.Vorgang
                     Liste(Ix) = i
                     Ix += 1
                  Case enumElementTyp.Sammelvorgang
                     grpSichtbar = Not .Element(i).Verbergen
                     Liste(Ix) = i
                     Ix += 1
                  Case enumElementTyp.Teilvorgang
                     If grpSichtbar AndAlso Not .Element(i).Verbergen Then
                        Liste(Ix) = i
                        Ix += 1
                     End If
               End Select
            Next
         End With
         Return Liste
      End Get
   End Property
   ''' <summary>
   ''' Indizes der sichtbaren Elemente abhängig vom gewählten Bereich in der Bildschirmausgabe (Kalender / Tabelle)
   ''' </summary>
   Public ReadOnly Property ListeElementeSichtbarBereiche(ByVal BereichTabelle As Boolean, ByVal TabelleNrVon As Integer, ByVal TabelleNrBis As Integer,
                                                          ByVal BereichKalender As Boolean, ByVal KalenderVon As Date, ByVal KalenderBis As Date) As Integer()
      Get
         ' Starts from the visible list and keeps an entry only if it passes every active filter.
         ' With neither filter active, the visible list is returned unchanged.
         Dim Liste() As Integer = Me.ListeElementeSichtbar
         If Not (BereichTabelle Or BereichKalender) Then Return Liste
         If Liste Is Nothing Then Return Liste
         Dim Index As Integer = 0
         Dim TrfT, TrfK As Boolean
         For i As Integer = 0 To Liste.Length - 1
            'Diesen Eintrag überprüfen auf Bereichszugehörigkeit
            Dim E As Integer = Liste(i)
            TrfT = True
            If BereichTabelle Then
               ' TabelleNrVon and TabelleNrBis are 1-based row numbers, compared inclusively with
               ' the element index. For example, 3 to 6 keeps indexes 2 to 5, so the list {0, 2,
               ' 5, 7} becomes {2, 5}.
               Dim TVon As Integer = TabelleNrVon - 1
               Dim TBis As Integer = TabelleNrBis - 1
               TrfT = E >= TVon And E <= TBis
            End If
            TrfK = True
            If BereichKalender Then
               ' The calendar filter is an inclusive overlap test: an element is kept if it starts
               ' on or before KalenderBis and ends on or after KalenderVon. A Sammelvorgang uses
               ' the span of its Teilvorgänge, and one without any has Date.MinValue for both
               ' ends.
               Dim DatumVon As Date = Me.DatumVon(E)
               Dim DatumBis As Date = Me.DatumBis(E)
               TrfK = DatumVon <= KalenderBis And DatumBis >= KalenderVon
            End If
            If TrfT And TrfK Then
               'Ja
               If Index < i Then
                  Liste(Index) = Liste(i)
               End If
               Index += 1
            End If
         Next
         'Überzählige Einträge entfernen
         If Index < Liste.Length Then
            ' Returns Nothing when no entry is left, matching the empty case of
            ' ListeElementeSichtbar; otherwise returns the trimmed array.
            If Index = 0 Then
               Liste = Nothing
            Else
               Array.Resize(Liste, Index)
            End If
         End If
         Return Liste
      End Get
   End Property

   ''' <summary>
   ''' Neues Element einfügen.
   ''' Rückmeldung = eingefügter Index
   ''' </summary>
   ''' <param name="Element"></param>
   ''' <param name="ElementIndex"></param>
   ''' <param name="Danach">
   ''' Nach oder vor dem angegebenen Eintrag einfügen.
   ''' Bei Sammelvorgang werden TV ebenfalls erfasst.
   ''' Ist immer True beim Einfügen in eine leere Auflistung.
   ''' </param>
   ''' <remarks>
   ''' Element wird in vorhandene Auflistung E_Element() kopiert.
   ''' </remarks>
   Public Function ElementEinfügen(ByVal Element As E_Element, ByVal ElementIndex As Integer, ByVal Danach As Boolean) As Integer
      ' An ID of 0 is replaced by NächsteElementID, and that change is written into the caller's
      ' object. The passed object itself, not a copy, goes into the array, so call DeepCopy first
      ' if the caller keeps working with it.
      If Element.ID = 0 Then
         'Fehlende ID generieren
         Element.ID = Me.NächsteElementID
      End If
      ' In an empty list the element always goes to index 0, whatever ElementIndex and Danach say.
      If Me.ElementAnzahl = 0 Then
         'Null neue TP-Elemente
         ReDim Preserve Me.TP.Body.Element(0)
         Me.TP.Body.Element(0) = Element
         Return 0
      Else
         'Einfügen - Vorhandener Index vorhanden?
         Dim Typ As enumElementTyp = Me.ElementTyp(ElementIndex)
         ' 0 is what the ElementTyp getter returns for an index outside the list. In that case
         ' nothing is inserted and -1 is returned.
         If Typ = 0 Then
            'Kein vorhandener Index
            Return -1
         Else
            'Einfügeindex finden
            Dim Ix As Integer = ElementIndex
            If Danach Then
               ' Inserting after a Sammelvorgang skips its whole group so the new element does not
               ' split it. For example, a Sammelvorgang at 2 with Teilvorgänge at 3 to 5 gives Ix
               ' = 2 + 1 + 3 = 6. Without Danach the new element takes ElementIndex and pushes
               ' that element down.
               If Typ = enumElementTyp.Sammelvorgang Then
                  'Bei Sammelvorgang+Danach einfügen = Nach zugehörigen TV einfügen
                  Ix += 1 + Me.AnzahlTeilvorgängeInSammelvorgang(ElementIndex)
               Else
                  Ix += 1
               End If
            End If
            'Auflistung vergrössern und nachfolgende Elemente verschieben
            With Me.TP.Body
               Dim B As Integer = Me.ElementAnzahl + 1
               ReDim Preserve .Element(0 To B - 1)
               ' Shifts from the end toward Ix so each element is copied before its slot is
               ' overwritten. The slot at Ix is then free for the new element.
               For i As Integer = B - 1 To Ix + 1 Step -1
                  .Element(i) = .Element(i - 1)
               Next
               .Element(Ix) = Element
            End With
            Return Ix
         End If
      End If
   End Function

   ''' <summary>
   ''' Ein Element löschen
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Public Sub ElementLöschen(ByVal ElementIndex As Integer)
      ' With at most one element, only index 0 clears the list. This leaves a zero-length array
      ' rather than Nothing, so ElementAnzahl gives 0 while Element IsNot Nothing still holds.
      If Me.ElementAnzahl <= 1 Then
         If ElementIndex = 0 Then
            'Erstes Element löschen, alles löschen
            ReDim Preserve Me.TP.Body.Element(-1)
         End If
      Else
         With Me.TP.Body
            ' Moves the later elements up by one and drops the last slot. Only this one element
            ' goes. Teilvorgänge after a deleted Sammelvorgang stay where they are and are grouped
            ' by position with whatever now precedes them. Abh entries elsewhere that name the
            ' deleted ID also remain, and ElementIndex returns -1 for them.
            For i As Integer = ElementIndex To Me.ElementAnzahl - 2
               .Element(i) = Me.TP.Body.Element(i + 1)
            Next
            ReDim Preserve Me.TP.Body.Element(0 To Me.ElementAnzahl - 1 - 1)
         End With
      End If
   End Sub
   ''' <summary>
   ''' Überprüfen, ob die Elemente Eix1 und Eix2 zueinander eine (gegenseitige) Abhängigkeit aufweisen.
   ''' Falls AusserEIx1 &lt; 0 angegeben ist, wird die Überprüfung überall vorgenommen.
   ''' Ansonsten wird ein Element überprüft, ob es einen Eintrag zu Eix1 und / oder Eix2 enthält,
   ''' wenn Element nicht äquivalent ist AusserEIx1.
   ''' </summary>
   ''' <param name="Eix1">0-basierter Index des 1. Elements.</param>
   ''' <param name="Eix2">0-basierter Index des 2. Elements.</param>
   ''' <param name="AusserEIx1">Index als Ausserschluss.</param>
   Public Function ElementAbhängigkeitVorhanden(ByVal Eix1 As Integer, ByVal Eix2 As Integer, Optional ByVal AusserEIx1 As Integer = -1) As Boolean
      ' Searches only elements Eix1 and Eix2 (excluding AusserEIx1 when it is 0 or more), each for
      ' an Abh entry that points to the other. For example, Eix1 = 2 and Eix2 = 5 give True if
      ' element 5 lists the ID of element 2, or element 2 lists the ID of element 5. Abh IDs are
      ' turned into indexes through gDok.ElementIndex.
      With Me.TP.Body
         If .Element IsNot Nothing Then
            For Element_ix As Integer = 0 To .Element.Length - 1
               Dim Bedingung As Boolean = (Element_ix = Eix1 Or Element_ix = Eix2)
               ' Passing AusserEIx1 equal to Eix1 checks only whether Eix2 refers to Eix1.
               If Bedingung AndAlso AusserEIx1 >= 0 Then
                  Bedingung = (Not (Element_ix = AusserEIx1))
               End If
               If Bedingung = True Then
                  With .Element(Element_ix)
                     If .Abh IsNot Nothing Then
                        For i As Integer = 0 To .Abh.Length - 1
                           With .Abh(i)
                              Dim ix As Integer = gDok.ElementIndex(.E_ID)
                              If (Element_ix = Eix1 And ix = Eix2) Or (Element_ix = Eix2 And ix = Eix1) Then
                                 Return True
                              End If
                           End With
                        Next
                     End If
                  End With
               End If
            Next
         End If
      End With
      Return False
   End Function

   ''' <summary>
   ''' Verschieben von einem oder mehreren Elementen nach oben (früher) in der Auflisung
   ''' </summary>
   ''' <param name="IndexNeu">Verschiebeziel in der Auflisung</param>
   ''' <param name="IndexAlt">Ausgangs-Index der verschobenen Elemente</param>
   ''' <param name="Anzahl">Anzahl der zu verschibenden Elemente</param>
   ''' <remarks>
   ''' Das Verschibeziel muss niedriger liegen als der Startindex
   ''' </remarks>
   Public Function ElementVerschiebenNachOben(ByVal IndexNeu As Integer, ByVal IndexAlt As Integer, ByVal Anzahl As Integer) As Boolean
      ' Moves the block of Anzahl elements that starts at IndexAlt up to IndexNeu; the elements
      ' from IndexNeu to IndexAlt - 1 slide down by Anzahl. Returns False when the indexes are not
      ' in that order or lie outside the list.
      If Anzahl < 1 Then Return False
      If IndexNeu >= IndexAlt Then Return False
      Dim EA As Integer = Me.ElementAnzahl
      If IndexNeu < 0 Or IndexNeu >= EA Then Return False
      If IndexAlt < 0 Or IndexAlt >= EA Then Return False
      'Elemente temporär abspeichern
      Dim Temp(0 To Anzahl - 1) As E_Element
      For i As Integer = 0 To Anzahl - 1
         Temp(i) = Me.TP.Body.Element(IndexAlt + i)
      Next
      If IndexAlt + Anzahl > EA Then Return False
      'Elemente anheben
      Dim Dx As Integer = IndexAlt - IndexNeu
      If Dx < 1 Then Return False
      Dim Ziel As Integer = IndexNeu + Anzahl
      ' Copies starting with the last displaced element so none is overwritten before it has
      ' moved. For example, A B C D E F G with IndexNeu 1, IndexAlt 4 and Anzahl 2 gives A E F B C
      ' D G.
      For i As Integer = Dx - 1 To 0 Step -1
         Me.TP.Body.Element(Ziel + i) = Me.TP.Body.Element(IndexNeu + i)
      Next
      'Elemente an neuem Platz einordnen
      For i As Integer = 0 To Anzahl - 1
         Me.TP.Body.Element(IndexNeu + i) = Temp(i)
      Next
      Return True
   End Function
   ''' <summary>
   ''' Verschieben von einem oder mehreren Elementen nach unten (später) in der Auflistung
   ''' </summary>
   ''' <param name="IndexNeu">Verschiebeziel in der Auflisung (nach der Verrückung)</param>
   ''' <param name="IndexAlt">Ausgangs-Index der verschobenen Elemente</param>
   ''' <param name="Anzahl">Anzahl der zu verschibenden Elemente</param>
   ''' <remarks>
   ''' Das Verschibeziel muss nach dem Startindex liegen
   ''' </remarks>
   Public Function ElementVerschiebenNachUnten(ByVal IndexNeu As Integer, ByVal IndexAlt As Integer, ByVal Anzahl As Integer) As Boolean
      ' Moves the block that starts at IndexAlt so that it ends just before the original position
      ' IndexNeu. IndexNeu may equal the element count, which moves the block to the end. Dx < 1
      ' means the target is inside the block or directly after it, so nothing moves.
      If Anzahl < 1 Then Return False
      If IndexNeu <= IndexAlt Then Return False
      Dim EA As Integer = Me.ElementAnzahl
      If IndexNeu < 0 Or IndexNeu > EA Then Return False
      If IndexAlt < 0 Or IndexAlt >= EA Then Return False
      'Elemente temporär abspeichern
      Dim Temp(0 To Anzahl - 1) As E_Element
      For i As Integer = 0 To Anzahl - 1
         Temp(i) = Me.TP.Body.Element(IndexAlt + i)
      Next
      'Elemente absenken
      Dim Dx As Integer = IndexNeu - IndexAlt - Anzahl
      If Dx < 1 Then Return False
      Dim Quelle As Integer = IndexAlt + Anzahl
      ' The ascending copy pulls the Dx following elements up into the block's old place, and the
      ' block is then written starting at IndexNeu - Anzahl. For example, A B C D E F G with
      ' IndexAlt 1, Anzahl 2 and IndexNeu 5 gives A D E B C F G.
      For i As Integer = 0 To Dx - 1
         Me.TP.Body.Element(IndexAlt + i) = Me.TP.Body.Element(Quelle + i)
      Next
      'Elemente an neuem Platz einordnen
      IndexNeu -= Anzahl
      For i As Integer = 0 To Anzahl - 1
         Me.TP.Body.Element(IndexNeu + i) = Temp(i)
      Next
      Return True
   End Function

#Region "Elementeigenschaften abhängig vom Elementtyp"
   ''' <summary>
   ''' Für alle Elemente (Datum, zu V und TV)
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Public ReadOnly Property DatumVon(ByVal ElementIndex As Integer) As Date
      Get
         ' Returns the element's own Beginn for Vorgang and Teilvorgang. For a Sammelvorgang it
         ' returns the earliest start among the Teilvorgänge of its positional group.
         ' Date.MinValue stands for an invalid index or an empty group.
         Dim E As E_Element = Me.Element(ElementIndex)
         If E Is Nothing Then
            Return Date.MinValue
         ElseIf E.ElementTyp <> enumElementTyp.Sammelvorgang Then
            Return E.Beginn
         Else
            '#### SammelVorgang ####
            Dim TV_Anz As Integer = Me.AnzahlTeilvorgängeInSammelvorgang(ElementIndex)
            If TV_Anz = 0 Then
               Return Date.MinValue
            Else
               'Suche nach min. 1 TV
               Dim DatumMin As Date = Date.MaxValue
               ' The recursive calls reach only Teilvorgänge, which return their own Beginn, so
               ' the recursion is one level deep. For example, Teilvorgänge starting on a Tuesday
               ' and on the Monday before it give that Monday.
               For i As Integer = 1 To TV_Anz
                  Dim Dtm As Date = Me.DatumVon(ElementIndex + i)
                  If Dtm < DatumMin Then DatumMin = Dtm
               Next
               If DatumMin < Date.MaxValue Then
                  Return DatumMin
               Else
                  Return Date.MinValue
               End If
            End If
         End If
      End Get
   End Property

   ''' <summary>
   ''' Für alle Elemente (Datum, zu V und TV)
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Public ReadOnly Property DatumBis(ByVal ElementIndex As Integer) As Date
      Get
         ' Returns EndeDatum for Vorgang and Teilvorgang, so working days and holidays already
         ' apply. For a Sammelvorgang it returns the latest end among its Teilvorgänge.
         ' Date.MinValue stands for an invalid index or an empty group.
         Dim E As E_Element = Me.Element(ElementIndex)
         If E Is Nothing Then
            Return Date.MinValue
         ElseIf E.ElementTyp <> enumElementTyp.Sammelvorgang Then
            Return E.EndeDatum
         Else
            '#### SammelVorgang ####
            Dim TV_Anz As Integer = Me.AnzahlTeilvorgängeInSammelvorgang(ElementIndex)
            If TV_Anz = 0 Then
               Return Date.MinValue
            Else
               'Suche nach max. 1 TV
               Dim DatumMax As Date = Date.MinValue
               For i As Integer = 1 To TV_Anz
                  Dim Dtm As Date = Me.DatumBis(ElementIndex + i)
                  If Dtm > DatumMax Then DatumMax = Dtm
               Next
               If DatumMax > Date.MinValue Then
                  Return DatumMax
               Else
                  Return Date.MinValue
               End If
            End If
         End If
      End Get
   End Property

   ''' <summary>
   ''' Für alle Elemente (Datum, zu V und TV)
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Public ReadOnly Property Betrag(ByVal ElementIndex As Integer) As Double
      Get
         ' A Sammelvorgang ignores its own Betrag field and sums its Teilvorgänge instead; for
         ' example, 100 and 250.5 give 350.5. An invalid index or an empty group gives 0.
         Dim E As E_Element = Me.Element(ElementIndex)
         If E Is Nothing Then
            Return 0
         ElseIf E.ElementTyp <> enumElementTyp.Sammelvorgang Then
            Return E.Betrag
         Else
            '#### SammelVorgang ####
            Dim TV_Anz As Integer = Me.AnzahlTeilvorgängeInSammelvorgang(ElementIndex)
            If TV_Anz = 0 Then
               Return 0
            Else
               Dim Summe As Double = 0
               For i As Integer = 1 To TV_Anz
                  Summe += Me.Betrag(ElementIndex + i)
               Next
               Return Summe
            End If
         End If
      End Get
   End Property

   ''' <summary>
   ''' Gibt es bei den Beziehungen zum Element eine mit dem Typ EA oder AA (Beginn abhängig von einem anderen Vorgang) ?
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Public ReadOnly Property AnfangDurchAbhängigkeit(ByVal ElementIndex As Integer) As Boolean
      Get
         ' True when any Abh entry has type EA or AA; other types do not count. A Sammelvorgang
         ' always gives False, even if it carries Abh entries.
         Dim E As E_Element = Me.Element(ElementIndex)
         If E Is Nothing Then
            Return False
         ElseIf E.ElementTyp = enumElementTyp.Sammelvorgang Then
            Return False
         Else
            With E
               If .Abh IsNot Nothing Then
                  For Each a As E_Element.E_Element_Abh In .Abh
                     Select Case a.Typ
                        Case "EA", "AA"
                           Return True
                     End Select
                  Next
               End If
            End With
            Return False
         End If
      End Get
   End Property
#End Region

#Region "Terminberechnung"
   ''' <summary>
   ''' Anfangsdatum für übergebenes Ende und Dauer rechnen
   ''' </summary>
   ''' <param name="DatumElementEnde"></param>
   ''' <param name="Dauer"></param>
   ''' <param name="FortlaufendeTage"></param>
   Public Function DatumElementAnfang(ByVal DatumElementEnde As Date, ByVal Dauer As Integer, ByVal FortlaufendeTage As Boolean) As Date
      ' Counterpart of EndeDatum. With Dauer > 0 it steps back Dauer - 1 days and, when counting
      ' working days, snaps backward onto a working day. For example, Dauer 3 ending on a Friday
      ' in a Monday to Friday week starts on the Wednesday. With Dauer 0 or less it returns the
      ' day after the end, snapped forward.
      Dim Arbeitstage As Boolean = Not FortlaufendeTage
      If Dauer > 0 Then
         DatumElementAnfang = Me.DatumNachXTagen(DatumElementEnde, -(Dauer - 1), Arbeitstage)
         If Arbeitstage Then DatumElementAnfang = Me.DatumNächsterArbeitstag(DatumElementAnfang, True)
      Else
         DatumElementAnfang = Me.DatumNachXTagen(DatumElementEnde, 1, Arbeitstage)
         If Arbeitstage Then DatumElementAnfang = Me.DatumNächsterArbeitstag(DatumElementAnfang, False)
      End If
   End Function

   ''' <summary>
   ''' Datum berechnen, das sich ergibt, wenn Tage im Startdatum hinzugerechnet oder davon entfernt (Minuszeichen) werden
   ''' </summary>
   ''' <param name="Start"></param>
   ''' <param name="Tage">Anzahl Tage (+ oder - = vorwärts oder rückwärts)</param>
   ''' <param name="Arbeitstage">Arbeitstage rechnen</param>
   Public Function DatumNachXTagen(ByVal Start As Date, ByVal Tage As Integer, ByVal Arbeitstage As Boolean) As Date
      ' In working-day mode it moves one calendar day at a time. After every step except the last,
      ' it skips over non-working days in the direction of travel, so only working days count as
      ' steps. For example, Friday + 3 in a Monday to Friday week goes Saturday to Monday, then
      ' Tuesday, then Wednesday. The landing day itself is not adjusted; EndeDatum and
      ' DatumElementAnfang snap it afterwards. Tage = 0 returns Start.
      If Arbeitstage Then
         Dim Anzahl As Integer = Math.Abs(Tage)
         Dim VorwärtsRückwärts As Integer
         Dim rückwärts As Boolean = (Tage < 0)
         If rückwärts Then
            VorwärtsRückwärts = -1
         Else
            VorwärtsRückwärts = 1
         End If
         Dim Datum As Date = Start
         If Anzahl > 0 Then
            'Alle Tage durchrechnen
            For i As Integer = 1 To Anzahl
               Datum = Datum.AddDays(VorwärtsRückwärts)
               If i < Anzahl Then Datum = Me.DatumNächsterArbeitstag(Datum, rückwärts)
            Next
         End If
         Return Datum
      Else
         ' Calendar-day mode is a plain AddDays, negative values included.
         Return Start.AddDays(Tage)
      End If
   End Function

   ''' <summary>
   ''' Den nächsten Arbeitstag ab dem übergebenen Datum finden
   ''' (das Datum selbst, falls es ein Arbeitstag ist)
   ''' </summary>
   ''' <param name="Datum"></param>
   ''' <param name="Rückwärts">Rückwärts statt vorwärts rechnen</param>
   Public Function DatumNächsterArbeitstag(ByVal Datum As Date, Optional ByVal Rückwärts As Boolean = False) As Date
      ' Returns Datum itself when it is a working day; otherwise steps one day at a time in the
      ' chosen direction. The loop ends only when IstArbeitstag returns True, so at least one
      ' weekday must be marked as working in mWochenArbeitstage.
      Dim VorwRück As Integer = 1
      If Rückwärts Then VorwRück = -1
      Do Until Me.IstArbeitstag(Datum)
         Datum = Datum.AddDays(VorwRück)
      Loop
      Return Datum
   End Function

   ''' <summary>
   ''' Ist der übergebene Tag ein Arbeitstag?
   ''' </summary>
   ''' <param name="Datum">Datumseintrag</param>
   Public Function IstArbeitstag(ByVal Datum As Date) As Boolean
      ' A day is a working day only if its weekday is marked as working and no holiday entry
      ' covers it.
      If Me.IstWochenende(Datum) Then Return False
      If Me.IstFeiertag(Datum.Date) Then Return False
      Return True
   End Function
   Public Function IstWochenende(ByVal Datum As Date) As Boolean
      ' The array index equals the DayOfWeek value, so Sunday sits at index 0 and is handled by
      ' Case Else.
      Select Case Datum.DayOfWeek
         Case DayOfWeek.Monday : Return Not mWochenArbeitstage(1)
         Case DayOfWeek.Tuesday : Return Not mWochenArbeitstage(2)
         Case DayOfWeek.Wednesday : Return Not mWochenArbeitstage(3)
         Case DayOfWeek.Thursday : Return Not mWochenArbeitstage(4)
         Case DayOfWeek.Friday : Return Not mWochenArbeitstage(5)
         Case DayOfWeek.Saturday : Return Not mWochenArbeitstage(6)
         Case Else ' DayOfWeek.Sunday
            Return Not mWochenArbeitstage(0)
      End Select
   End Function

   ''' <summary>
   ''' Ist der Tag / das Datum als Feiertag angemerkt?
   ''' </summary>
   ''' <param name="Datum"></param>
   Public Function IstFeiertag(ByVal Datum As Date) As Boolean
      ' dtmKein is the default Date, which is also what DatumBis holds when no end date was
      ' stored. Such an entry covers one day; otherwise the range from Datum to DatumBis counts,
      ' inclusively. Datum is reduced to its date part before the comparison.
      Const dtmKein As Date = Nothing
      With Me.TP.Head.Feiertage
         If .Feiertag IsNot Nothing Then
            Dim D As Date = Datum.Date
            For Each F As DokTP.E_Head.E_Feiertage.E_Feiertag In .Feiertag
               If F.DatumBis = dtmKein Then
                  If D = F.Datum Then Return True
               Else
                  If D >= F.Datum And D <= F.DatumBis Then Return True
               End If
            Next
         End If
      End With
      Return False
   End Function

   ''' <summary>
   ''' Anzahl Arbeitstage im Zeitraum berechnen
   ''' </summary>
   ''' <param name="DatumVon"></param>
   ''' <param name="DatumBis"></param>
   Public Function AnzahlArbeitstage(ByVal DatumVon As Date, ByVal DatumBis As Date) As Integer
      ' Counts both end days. For example, Monday to the following Monday in a Monday to Friday
      ' week with no holidays gives 6. A DatumBis before DatumVon gives 0.
      Dim Anzahl As Integer = 0
      Dim D As Date = DatumVon
      Do Until D > DatumBis
         If Me.IstArbeitstag(D) Then
            Anzahl += 1
         End If
         D = D.AddDays(1)
      Loop
      Return Anzahl
   End Function

   ''' <summary>
   ''' Anzahl fortlaufender Tage berechnen
   ''' </summary>
   ''' <param name="DatumVon"></param>
   ''' <param name="DatumBis"></param>
   Public Function AnzahlFortlaufendeTage(ByVal DatumVon As Date, ByVal DatumBis As Date) As Integer
      ' Inclusive calendar-day count: the same day gives 1, Monday to Wednesday gives 3, and a
      ' DatumBis one day before DatumVon gives 0.
      Return CInt(DateDiff(DateInterval.Day, DatumVon, DatumBis, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1
   End Function
#End Region

#Region "Listen-Eintrag für Elemente"
   ''' <summary>
   ''' Listeneinträge für Listen von IC_Liste (ListBox)
   ''' </summary>
   ''' <param name="OhneElementID">Falls angegeben ElementID ohne Listeneinträge, welche nicht verwendet werden können, z.B. aufgrund von Zurücksetzen</param>
   Public ReadOnly Property ListenElemente(ByVal OhneElementID As Integer) As E_ElementInListe()
      Get
         ' Builds list entries for every element except those whose ID equals OhneElementID; when
         ' it is 0, the array is sized for all elements. Returns Nothing when no entry remains,
         ' and any exception also yields Nothing.
         Try
            Dim Listendaten() As E_ElementInListe = Nothing
            Dim Anz As Integer = 0
            With Me.TP.Body
               If .Element IsNot Nothing Then
                  Anz = .Element.Length
                  If OhneElementID <> 0 Then
                     For i As Integer = 0 To .Element.Length - 1
                        If .Element(i).ID = OhneElementID Then
                           Anz -= 1
                           Exit For
                        End If
                     Next
                  End If
                  If Anz > 0 Then
                     ReDim Preserve Listendaten(Anz - 1)
                     Dim Ix As Integer = 0
                     For i As Integer = 0 To .Element.Length - 1
                        With .Element(i)
                           If .ID <> OhneElementID Then
                              Listendaten(Ix) = New E_ElementInListe(.Code, .Text, .ID, .ElementTyp)
                              Ix += 1
                           End If
                        End With
                     Next
                     Return Listendaten
                  End If
               End If
               Return Nothing
            End With
         Catch ex As Exception
         End Try
         Return Nothing
      End Get
   End Property
   ''' <summary>
   ''' Holds an element's Code, Text, ID and type for list controls, with ToString supplying the
   ''' shown text.
   ''' </summary>
   Public Class E_ElementInListe
      Public Code As String
      Public Text As String
      Public ID As Integer
      Public ETyp As enumElementTyp
      Public Sub New(ByVal Code As String, ByVal Text As String, ByVal ID As Integer, ByVal ElementTyp As enumElementTyp)
         Me.Code = Code
         Me.Text = Text
         Me.ID = ID
         Me.ETyp = ElementTyp
      End Sub
      ''' <summary>
      ''' Shows the Text, followed by the Code in brackets when one is set. A Teilvorgang gets two
      ''' leading spaces so it appears indented under its Sammelvorgang.
      ''' </summary>
      Public Overrides Function ToString() As String
         Dim S As String
         If String.IsNullOrEmpty(Me.Code) Then
            S = Me.Text
         Else
            S = String.Format("{0}   [{1}]", Me.Text, Me.Code)
         End If
         If Me.ETyp = enumElementTyp.Teilvorgang Then S = "  " & S
         Return S
      End Function
   End Class
#End Region

#Region "Combobox für Abhängigkeiten"
   ''' <summary>
   ''' Liste der möglichen Abhängigkeitstypen
   ''' </summary>
   Public Function Cbx_A_TypAbh_Liste() As String()
      ' The four dependency type codes offered for selection. In this class
      ' AnfangDurchAbhängigkeit treats EA and AA as start dependencies, and p_NachfolgendeElemente
      ' follows only EA.
      Return New String() {"EA", "AA", "EE", "AE"}
   End Function
   ''' <summary>
   ''' Display text and stored type code are identical, so both conversions return their argument
   ''' unchanged.
   ''' </summary>
   Public Function Cbx_A_AbhTyp_von_Displaytext(ByVal Listentext As String) As String
      Return Listentext
   End Function
   Public Function Cbx_A_Displaytext_von_AbhTyp(ByVal AbhTyp As String) As String
      Return AbhTyp
   End Function
#End Region

#Region "Combobox für Elemente"
   ''' <summary>
   ''' Eine Combobox für Elemente füllen
   ''' </summary>
   ''' <param name="Aktuell_ElementID">ID des aktuellen Elements, um es in der Liste zu markieren</param>
   ''' <returns>Liste von Elementen, aufbereitet zur Auflistung</returns>
   Public Function Cbx_E_Element_Liste(Optional ByVal Aktuell_ElementID As Integer = 0) As String()
      ' One entry per element in list order, built by Cbx_E_p_Text_Element. The element whose ID
      ' equals Aktuell_ElementID gets a tab and "***" appended. Returns Nothing for an empty list
      ' or on any exception.
      Try
         Dim Liste() As String = Nothing
         Dim Anz As Integer = 0
         With Me.TP.Body
            If .Element IsNot Nothing Then
               Anz = .Element.Length
               If Anz > 0 Then
                  ReDim Preserve Liste(Anz - 1)
                  Dim Ix As Integer = 0
                  For i As Integer = 0 To .Element.Length - 1
                     With .Element(i)
                        Dim A As String = Me.Cbx_E_p_Text_Element(i, Me.TP.Body.Element(i))
                        If .ID = Aktuell_ElementID Then A &= Chr(9) & "   " & "***"
                        Liste(Ix) = A
                        Ix += 1
                     End With
                  Next
                  Return Liste
               End If
            End If
            Return Nothing
         End With
      Catch ex As Exception
      End Try
      Return Nothing
   End Function
   ''' <summary>
   ''' Uses the format "n - text  [code]" with the 1-based position, and a Teilvorgang gets three
   ''' extra spaces after the dash. Cbx_E_ElementID_von_Displaytext relies on the number coming
   ''' first and being followed by a space.
   ''' </summary>
   Private Function Cbx_E_p_Text_Element(ByVal Index As Integer, ByVal Element As E_Element) As String
      Dim Infotext As String = CStr(1 + Index) & " - "
      With Element
         If .ElementTyp = enumElementTyp.Teilvorgang Then Infotext &= "   "
         Infotext &= .Text
         If Not String.IsNullOrEmpty(.Code) Then Infotext &= "  " & "[" & .Code & "]"
      End With
      Return Infotext
   End Function

   ''' <summary>
   ''' Gibt von einem Listeneintrag die ElementID zurück 
   ''' </summary>
   ''' <param name="Listentext"></param>
   Public Function Cbx_E_ElementID_von_Displaytext(ByVal Listentext As String) As Integer
      Try
         If Not String.IsNullOrEmpty(Listentext) Then
            ' Takes the text before the first space as the 1-based position, so "3 - ..." gives
            ' index 2 and returns that element's ID; any suffix such as the *** marker is ignored.
            ' Text that cannot be parsed throws in CInt, and the catch returns 0, as does a
            ' position outside the list.
            Dim Ix As Integer = Listentext.IndexOf(" "c)
            If Ix > 0 Then
               Dim ElementIndex As Integer = CInt(Listentext.Substring(0, Ix)) - 1
               If ElementIndex >= 0 And ElementIndex < Me.TP.Body.Element.Length Then
                  Return Me.TP.Body.Element(ElementIndex).ID
               End If
            End If
         End If
      Catch ex As Exception
      End Try
      Return 0
   End Function
   ''' <summary>
   ''' Gibt von einer ElementID den Text für die Auflistung zurück
   ''' </summary>
   ''' <param name="ElementID"></param>
   Public Function Cbx_E_Displaytext_von_ElementID(ByVal ElementID As Integer) As String
      ' Gives the same text as the element list, without the marker. Returns Nothing when no
      ' element has the ID; a Nothing element list throws, and the catch also gives Nothing.
      Try
         With Me.TP.Body
            For ElementIndex As Integer = 0 To .Element.Length - 1
               If .Element(ElementIndex).ID = ElementID Then Return Me.Cbx_E_p_Text_Element(ElementIndex, .Element(ElementIndex))
            Next
         End With
      Catch ex As Exception
      End Try
      Return Nothing
   End Function
#End Region

#Region "Kopfdaten"
   ''' <summary>
   ''' Feiertage
   ''' </summary>
   Public Property Feiertage() As String
      Get
         ' Serialises the holidays as lines separated by LF. Each line is
         ' "start<TAB>end<TAB>text", with dates as yyyy-MM-dd and an empty end field for a
         ' single-day holiday. Returns Nothing when there are none.
         With Me.TP.Head.Feiertage
            If .Feiertag Is Nothing Then Return Nothing
            Dim S As String = Nothing
            For Each Tag As DokTP.E_Head.E_Feiertage.E_Feiertag In .Feiertag
               If S IsNot Nothing Then S &= ControlChars.Lf
               S &= p_DateAsString(Tag.Datum) & ControlChars.Tab & p_DateAsString(Tag.DatumBis) & ControlChars.Tab & Tag.Text
            Next
            Return S
         End With
      End Get
      Set(value As String)
         ' Replaces the whole list, and empty lines are skipped. A line with other than three tab
         ' fields is padded or cut to three by ReDim Preserve, so a line holding only a date
         ' becomes a single-day holiday with no text.
         With Me.TP.Head.Feiertage
            .Feiertag = Nothing
            Dim Ix As Integer = 0
            If Not String.IsNullOrEmpty(value) Then
               Dim S() As String = Split(value, ControlChars.Lf)
               For Each x As String In S
                  If Not String.IsNullOrEmpty(x) Then
                     Dim T() As String = Split(x, ControlChars.Tab)
                     If T.Length <> 3 Then ReDim Preserve T(0 To 2)
                     Ix += 1
                     ReDim Preserve .Feiertag(0 To Ix - 1)
                     .Feiertag(Ix - 1) = New DokTP.E_Head.E_Feiertage.E_Feiertag
                     With .Feiertag(Ix - 1)
                        ' Dates that cannot be parsed become Date.MinValue through p_DateAsDate.
                        ' An empty end field leaves DatumBis at its default, which IstFeiertag
                        ' treats as a single day.
                        .Datum = p_DateAsDate(T(0))
                        If Not String.IsNullOrEmpty(T(1)) Then .DatumBis = p_DateAsDate(T(1))
                        .Text = T(2)
                     End With
                  End If
               Next
            End If
         End With
      End Set
   End Property
   Private Function p_DateAsString(ByVal Datum As Date) As String
      ' Date.MinValue and Nothing are the same Date value, so both branches cover the unset case
      ' and return Nothing, which the getter turns into an empty field.
      If Datum = Date.MinValue Then
         Return Nothing
      ElseIf Datum = Nothing Then
         Return Nothing
      Else
         Return Datum.Date.ToString("yyyy-MM-dd")
      End If
   End Function
   Private Function p_DateAsDate(ByVal Datum As String) As Date
      If String.IsNullOrEmpty(Datum) Then
         Return Date.MinValue
      Else
         Try
            ' CDate follows the current culture's date formats. Text it cannot read gives
            ' Date.MinValue instead of an exception.
            Return CDate(Datum)
         Catch ex As Exception
            Return Date.MinValue
         End Try
      End If
   End Function
#End Region

#Region "Element-Text für Grafik"
   ''' <summary>
   ''' Anzahl Zeilen über alle Elemente hinweg.
   ''' 
   ''' Grundage = ElementAnzahl
   ''' Jedenfalls zählt ein Element als mind. 1 Zeile
   ''' Ausser ein(!) Sammelvorgang, der verborgen ist, umfasst mehrere Elemente
   ''' (die ebenfalls verborgen sein sollten).
   ''' Das Sammelelement zählt dann alleine als 1 Zeile.
   ''' </summary>
   Public ReadOnly Property ZeilenAnzahl() As Integer
      Get
         ' A hidden Sammelvorgang takes one row and absorbs the Teilvorgänge directly after it.
         ' Every other element takes one row, including a Teilvorgang with its own Verbergen set
         ' under a visible Sammelvorgang. For example, S (hidden), T, T, V gives 2 rows.
         ' ElementIndex_von_ZeileIndex and ZeileIndex_von_ElementIndex repeat this walk and must
         ' stay in step with it.
         If Me.TP.Body.Element Is Nothing Then Return 0
         Dim Anz As Integer = Me.TP.Body.Element.Length
         Dim i As Integer = 0
         Dim Zeile As Integer = 0
         With Me.TP.Body
            Do Until i >= Anz
               If .Element(i).ElementTyp = enumElementTyp.Sammelvorgang AndAlso .Element(i).Verbergen Then
                  'Die nächsten Elemente mit Typ "Teilvorgang" überspringen
                  Do Until i >= Anz - 1 OrElse .Element(i + 1).ElementTyp <> enumElementTyp.Teilvorgang
                     ' The loop stops before the last index because it peeks at i + 1. i ends on
                     ' the group's last Teilvorgang, and the shared i += 1 below moves past it.
                     i += 1
                  Loop
               End If
               i += 1
               Zeile += 1
            Loop
         End With
         Return Zeile
      End Get
   End Property
   ''' <summary>
   ''' Gibt den Index des Elementes durch den Index der ausgegebenen Texte zurück.
   ''' Dazu wird eine Schleife aufgeboten.
   ''' </summary>
   ''' <param name="ZeileIndex">Index des Listeneintrags</param>
   Public Function ElementIndex_von_ZeileIndex(ByVal ZeileIndex As Integer) As Integer
      ' Returns the first element index of a row, which for a collapsed group is the hidden
      ' Sammelvorgang. With S (hidden), T, T, V, row 0 gives 0 and row 1 gives 3. A negative row
      ' or a row past the end gives -1.
      If Me.TP.Body.Element Is Nothing Then Return -1
      Dim Anz As Integer = Me.TP.Body.Element.Length
      Dim i As Integer = 0
      Dim Zeile As Integer = 0
      With Me.TP.Body
         Do Until i >= Anz
            If Zeile = ZeileIndex Then Return i
            If .Element(i).ElementTyp = enumElementTyp.Sammelvorgang AndAlso .Element(i).Verbergen Then
               'Die nächsten Elemente mit Typ "Teilvorgang" überspringen
               Do Until i >= Anz - 1 OrElse .Element(i + 1).ElementTyp <> enumElementTyp.Teilvorgang
                  i += 1
               Loop
            End If
            i += 1
            Zeile += 1
         Loop
      End With
      Return -1
   End Function
   ''' <summary>
   ''' Gibt die Zeile zurück, in welcher das Element angegeben wird.
   ''' Bei einem Element, das vom Typ Teil-/Sammelvorgang ist, wird die Zeile des übergeordneten
   ''' Sammelvorgangs angegeben.
   ''' </summary>
   ''' <param name="ElementIndex">Index von Element</param>
   Public Function ZeileIndex_von_ElementIndex(ByVal ElementIndex As Integer) As Integer
      ' Compares i only at the start of each row, so an element inside a collapsed group is
      ' stepped over. With S (hidden), T, T, V, index 0 gives row 0 and index 3 gives row 1, while
      ' indexes 1 and 2 run to the end and give -1.
      If Me.TP.Body.Element Is Nothing Then Return -1
      Dim Anz As Integer = Me.TP.Body.Element.Length
      Dim i As Integer = 0
      Dim Zeile As Integer = 0
      With Me.TP.Body
         Do Until i >= Anz
            If i = ElementIndex Then Return Zeile
            If .Element(i).ElementTyp = enumElementTyp.Sammelvorgang AndAlso .Element(i).Verbergen Then
               'Die nächsten Elemente mit Typ "Teilvorgang" überspringen
               Do Until i >= Anz - 1 OrElse .Element(i + 1).ElementTyp <> enumElementTyp.Teilvorgang
                  i += 1
               Loop
            End If
            i += 1
            Zeile += 1
         Loop
      End With
      Return -1
   End Function
#End Region

#Region "Ausgabe - Vollständigkeit"
   ''' <summary>
   ''' Überprüft die Vollständigkeit der erfassten Daten in der aktuellen Terminplanung.
   ''' </summary>
   ''' <returns>Leer (Nothing) bei Erfüllung</returns>
   Public Function TesteVollständigkeit() As String
      'Leere Sammelvorgänge?
      With Me.TP.Body
         ' Reports only the first Sammelvorgang without Teilvorgänge, numbered 1-based as in the
         ' lists. Nothing means the check passed.
         If .Element IsNot Nothing Then
            For i As Integer = 0 To .Element.Length - 1
               If .Element(i).ElementTyp = enumElementTyp.Sammelvorgang AndAlso Me.AnzahlTeilvorgängeInSammelvorgang(i) = 0 Then
                  Return String.Format("Ein Sammelvorgang (Nr. {0}) hat keinen Teilvorgang.", CStr(1 + i))
               End If
            Next
         End If
      End With
      Return Nothing
   End Function
#End Region


#Region "Zusatz- bzw. Arbeitsvariablen je nach Bedarf bearbeiten (Menüs erfordern Interaktion mit Zusatzvars)"
   ''' <summary>
   ''' Converts between the zz_ strings that XmlSerializer handles and the typed XmlIgnore fields
   ''' used elsewhere. True parses the strings after loading, and False formats the typed values
   ''' before saving. Every typed document field must appear in both branches; otherwise its value
   ''' is lost on save, or stays at its default after load.
   ''' </summary>
   Private Sub p_Arbeitsvariablen(ByVal NachEinlesen As Boolean)
      'Bearbeiten (convertieren) von Zusatzvariablen
      If NachEinlesen Then
         'Texte aufbereiten
         Me.TP.Doc.DokBeschreibung = Me.p_TP_Mehrzeilentext(Me.TP.Doc.DokBeschreibung)
      End If

      ' Doc.Arbeitstage stays a string in the document, and only the weekday table is derived from
      ' it. WochenendeSetzen falls back to Monday to Friday when the string is missing or not
      ' seven characters long.
      If NachEinlesen Then
         'Wochenende setzen
         Me.WochenendeSetzen(Me.TP.Doc.Arbeitstage)
      End If

      With Me.TP.Doc
         If NachEinlesen Then
            ' Booleans are stored as "1" or left out, because p_TP_CStr returns Nothing for False
            ' and XmlSerializer does not write null attributes. A missing attribute therefore
            ' reads back as False.
            .Opt_Code = Me.p_TP_CBool(.zz_OptCode)
            .Opt_KGT = Me.p_TP_CBool(.zz_OptKGT)
            .Opt_LBFT = Me.p_TP_CBool(.zz_OptLBFT)
            .Opt_LBWE = Me.p_TP_CBool(.zz_OptLBWE)
            .SpaN = Me.p_TP_CBool(.zz_SpaN)
            .SpaC = Me.p_TP_CBool(.zz_SpaC)
            .SpaD = Me.p_TP_CBool(.zz_SpaD)
            .SpaV = Me.p_TP_CBool(.zz_SpaV)
            .SpaB = Me.p_TP_CBool(.zz_SpaB)
            .SpaK = Me.p_TP_CBool(.zz_SpaK)
            .SpaA = Me.p_TP_CBool(.zz_SpaA)
            .SpaP = Me.p_TP_CBool(.zz_SpaP)
            .SpaG = Me.p_TP_CBool(.zz_SpaG)
         Else
            .zz_OptCode = Me.p_TP_CStr(.Opt_Code)
            .zz_OptKGT = Me.p_TP_CStr(.Opt_KGT)
            .zz_OptLBFT = Me.p_TP_CStr(.Opt_LBFT)
            .zz_OptLBWE = Me.p_TP_CStr(.Opt_LBWE)
            .zz_SpaN = Me.p_TP_CStr(.SpaN)
            .zz_SpaC = Me.p_TP_CStr(.SpaC)
            .zz_SpaD = Me.p_TP_CStr(.SpaD)
            .zz_SpaV = Me.p_TP_CStr(.SpaV)
            .zz_SpaB = Me.p_TP_CStr(.SpaB)
            .zz_SpaK = Me.p_TP_CStr(.SpaK)
            .zz_SpaA = Me.p_TP_CStr(.SpaA)
            .zz_SpaP = Me.p_TP_CStr(.SpaP)
            .zz_SpaG = Me.p_TP_CStr(.SpaG)
         End If
      End With

      With Me.TP.Head.Dokument
         If NachEinlesen Then
            ' An integer 0 is also left out on save and reads back as 0, so the value survives the
            ' round trip.
            .CRBSpr = Me.p_TP_CInt(.zz_CRBSpr)
         Else
            .zz_CRBSpr = Me.p_TP_CStr(.CRBSpr)
         End If
      End With

      'Feiertage
      With Me.TP.Head.Feiertage
         If .Feiertag IsNot Nothing Then
            For i As Integer = 0 To .Feiertag.Length - 1
               With .Feiertag(i)
                  If NachEinlesen Then
                     ' Holiday dates are parsed without their time part. A missing end date
                     ' becomes the default Date, which IstFeiertag reads as a single day, and it
                     ' is left out again on save.
                     .Datum = Me.p_TP_CDate(.zz_Datum)
                     .DatumBis = Me.p_TP_CDate(.zz_DatumBis)
                  Else
                     .zz_Datum = Me.p_TP_CStr(.Datum)
                     .zz_DatumBis = Me.p_TP_CStr(.DatumBis)
                  End If
               End With
            Next
         End If
      End With

      With Me.TP.Head.Druck
         If NachEinlesen Then
            .Hochformat = Me.p_TP_CBool(.zz_Hochformat)
            ' Single values go through Val and Str, which always use a period as the decimal
            ' separator, so the stored text does not depend on the machine's culture. A value of 0
            ' is left out on save.
            .RandLinks = Me.p_TP_CSng(.zz_RandLinks)
            .RandOben = Me.p_TP_CSng(.zz_RandOben)
            .RandRechts = Me.p_TP_CSng(.zz_RandRechts)
            .RandUnten = Me.p_TP_CSng(.zz_RandUnten)
            .Schriftgrösse = Me.p_TP_CSng(.zz_Schriftgrösse)
            .LinieFormular = Me.p_TP_CSng(.zz_LinieFormular)
            .LinieAbh = Me.p_TP_CSng(.zz_LinieAbh)
            .Kopfzeile1 = Me.p_TP_CInt(.zz_Kopfzeile1)
            .Kopfzeile2 = Me.p_TP_CInt(.zz_Kopfzeile2)
            .Skalierung = Me.p_TP_CInt(.zz_Skalierung)
            .FaktorTag = Me.p_TP_CSng(.zz_FaktorTag)
            .FaktorTagP = Me.p_TP_CSng(.zz_FaktorTagP)
            ' KopfTageseinteilung is paired with zz_Kopfzeile2T (attribute KT). A new print
            ' setting needs its pair in both branches here.
            .KopfTageseinteilung = Me.p_TP_CInt(.zz_Kopfzeile2T)
            .O_Seitenbreite = Me.p_TP_CBool(.zz_O_Seitenbreite)
            .O_Zeilenabstand = Me.p_TP_CInt(.zz_O_Zeilenabstand)
            .O_Kleben = Me.p_TP_CBool(.zz_O_Kleben)
            .O_Verweispfeile = Me.p_TP_CBool(.zz_O_Verweispfeile)
            .B_Tabelle = Me.p_TP_CBool(.zz_B_Tabelle)
            .B_TabVon = Me.p_TP_CInt(.zz_B_TabVon)
            .B_TabBis = Me.p_TP_CInt(.zz_B_TabBis)
            .B_Kalender = Me.p_TP_CBool(.zz_B_Kalender)
            ' B_KalVon and B_KalBis use the same yyyy-MM-dd text as the other dates, and an unset
            ' date is left out.
            .B_KalVon = Me.p_TP_CDate(.zz_B_KalVon)
            .B_KalBis = Me.p_TP_CDate(.zz_B_KalBis)
            .B_KalElemente = Me.p_TP_CBool(.zz_B_KalElemente)
         Else
            .zz_Hochformat = Me.p_TP_CStr(.Hochformat)
            .zz_RandLinks = Me.p_TP_CStr(.RandLinks)
            .zz_RandOben = Me.p_TP_CStr(.RandOben)
            .zz_RandRechts = Me.p_TP_CStr(.RandRechts)
            .zz_RandUnten = Me.p_TP_CStr(.RandUnten)
            .zz_Schriftgrösse = Me.p_TP_CStr(.Schriftgrösse)
            .zz_LinieFormular = Me.p_TP_CStr(.LinieFormular)
            .zz_LinieAbh = Me.p_TP_CStr(.LinieAbh)
            .zz_Kopfzeile1 = Me.p_TP_CStr(.Kopfzeile1)
            .zz_Kopfzeile2 = Me.p_TP_CStr(.Kopfzeile2)
            .zz_Skalierung = Me.p_TP_CStr(.Skalierung)
            .zz_FaktorTag = Me.p_TP_CStr(.FaktorTag)
            .zz_FaktorTagP = Me.p_TP_CStr(.FaktorTagP)
            .zz_Kopfzeile2T = Me.p_TP_CStr(.KopfTageseinteilung)
            .zz_O_Seitenbreite = Me.p_TP_CStr(.O_Seitenbreite)
            .zz_O_Zeilenabstand = Me.p_TP_CStr(.O_Zeilenabstand)
            .zz_O_Kleben = Me.p_TP_CStr(.O_Kleben)
            .zz_O_Verweispfeile = Me.p_TP_CStr(.O_Verweispfeile)
            .zz_B_Tabelle = Me.p_TP_CStr(.B_Tabelle)
            .zz_B_TabVon = Me.p_TP_CStr(.B_TabVon)
            .zz_B_TabBis = Me.p_TP_CStr(.B_TabBis)
            .zz_B_Kalender = Me.p_TP_CStr(.B_Kalender)
            .zz_B_KalVon = Me.p_TP_CStr(.B_KalVon)
            .zz_B_KalBis = Me.p_TP_CStr(.B_KalBis)
            .zz_B_KalElemente = Me.p_TP_CStr(.B_KalElemente)
         End If
      End With

      With Me.TP.Body
         If .Element IsNot Nothing Then
            For i As Integer = 0 To .Element.Length - 1
               ' p_Element converts each element and its Abh entries in the same direction.
               p_Element(.Element(i), NachEinlesen)
            Next
         End If
      End With
   End Sub
   ''' <summary>
   ''' ElementTyp is stored as its integer value, and a missing or unparsable attribute gives 0,
   ''' which matches no enumElementTyp member. Code, Text, Grafiktext and Farbe are plain string
   ''' attributes and need no conversion.
   ''' </summary>
   Private Sub p_Element(ByRef e As E_Element, ByVal NachEinlesen As Boolean)
      With e
         If NachEinlesen Then
            .ElementTyp = CType(Me.p_TP_CInt(.zz_ElementTyp), enumElementTyp)
            .ID = Me.p_TP_CInt(.zz_ID)
            .Beginn = Me.p_TP_CDate(.zz_Beginn)
            .Dauer = Me.p_TP_CInt(.zz_Dauer)
            .FTage = Me.p_TP_CBool(.zz_FTage)
            .Betrag = Me.p_TP_CDbl(.zz_Betrag)
            .Verbergen = Me.p_TP_CBool(.zz_Verbergen)
            If .Abh IsNot Nothing Then
               ' E_Element_Abh is a class, so the loop variable refers to the stored entry and the
               ' assignments change the document directly.
               For Each x As E_Element.E_Element_Abh In .Abh
                  With x
                     .E_ID = Me.p_TP_CInt(.zz_E_ID)
                     .Diff = Me.p_TP_CInt(.zz_Diff)
                     .Diff_fT = Me.p_TP_CBool(.zz_Diff_fT)
                  End With
               Next
            End If
         Else
            ' The enum is written as its number; for example, Teilvorgang becomes "3".
            .zz_ElementTyp = Me.p_TP_CStr(CInt(.ElementTyp))
            .zz_ID = Me.p_TP_CStr(.ID)
            .zz_Beginn = Me.p_TP_CStr(.Beginn)
            .zz_Dauer = Me.p_TP_CStr(.Dauer)
            .zz_FTage = Me.p_TP_CStr(.FTage)
            .zz_Betrag = Me.p_TP_CStr(.Betrag)
            .zz_Verbergen = Me.p_TP_CStr(.Verbergen)
            If .Abh IsNot Nothing Then
               For Each x As E_Element.E_Element_Abh In .Abh
                  With x
                     .zz_E_ID = Me.p_TP_CStr(.E_ID)
                     .zz_Diff = Me.p_TP_CStr(.Diff)
                     .zz_Diff_fT = Me.p_TP_CStr(.Diff_fT)
                  End With
               Next
            End If
         End If
      End With
   End Sub

   ''' <summary>
   ''' Text that is missing or cannot be parsed gives 0 (Nothing as Integer).
   ''' </summary>
   Private Function p_TP_CInt(ByVal s As String) As Integer
      Dim i As Integer
      If Integer.TryParse(s, i) Then Return i
      Return Nothing
   End Function
   ''' <summary>
   ''' 0 becomes Nothing, so the attribute is left out, and p_TP_CInt turns the missing value back
   ''' into 0.
   ''' </summary>
   Private Function p_TP_CStr(ByVal i As Integer) As String
      If i <> 0 Then Return CStr(i)
      Return Nothing
   End Function

   Private Function p_TP_CDbl(ByVal s As String) As Double
      Try
         ' Val reads leading numeric text with a period as the decimal separator and ignores the
         ' rest; for example, "12.5x" gives 12.5, and empty text gives 0.
         Return Val(s)
      Catch ex As Exception
      End Try
      Return Nothing
   End Function
   Private Function p_TP_CStr(ByVal d As Double) As String
      Try
         ' Comparing with Nothing compares with 0, so 0 is left out. Str writes a leading space
         ' for non-negative numbers, which Trim removes, so 1.5 becomes "1.5".
         If d <> Nothing Then
            Return Str(d).Trim
         End If
      Catch ex As Exception
      End Try
      Return Nothing
   End Function

   Private Function p_TP_CSng(ByVal s As String) As Single
      Try
         ' Same rules as p_TP_CDbl, narrowed to Single.
         Return CSng(Val(s))
      Catch ex As Exception
      End Try
      Return Nothing
   End Function
   Private Function p_TP_CStr(ByVal d As Single) As String
      Try
         ' Works like the Double overload: 0 is left out and the text uses a period.
         If d <> Nothing Then
            Return Str(d).Trim
         End If
      Catch ex As Exception
      End Try
      Return Nothing
   End Function

   Private Function p_TP_CBool(ByVal s As String) As Boolean
      Dim b As Boolean
      ' Accepts "True" or "False" as well as numbers, where any non-zero value is True. The "1"
      ' written by p_TP_CStr(Boolean) therefore reads back as True, while missing or other text
      ' gives False.
      If Boolean.TryParse(s, b) Then Return b
      Dim d As Double
      If Double.TryParse(s, d) Then Return d <> Nothing
      Return False
   End Function
   Private Function p_TP_CStr(ByVal b As Boolean) As String
      ' True is stored as "1", and False as Nothing, so the attribute is left out.
      If b Then
         Return "1"
      Else
         Return Nothing
      End If
   End Function

   Private Function p_TP_CDate(ByVal s As String) As Date
      Dim d As Date
      ' The time part is dropped. Text that is missing or cannot be parsed gives the default Date,
      ' the same value as Date.MinValue.
      If Date.TryParse(s, d) Then Return d.Date
      Return Nothing
   End Function
   Private Function p_TP_CStr(ByVal d As Date) As String
      ' The default Date gives Nothing, so unset dates are left out; other dates are written as
      ' yyyy-MM-dd, which p_TP_CDate parses back.
      If d.Date = Nothing Then
         Return Nothing
      Else
         Return d.Date.ToString("yyyy-MM-dd")
      End If
   End Function

   ''' <summary>
   ''' Turns every line break into CRLF. Existing CRLF pairs are first reduced to LF so they are not
   ''' doubled, then each LF is expanded, so "a", LF, "b", CRLF, "c" becomes "a", CRLF, "b", CRLF,
   ''' "c". XML readers normalise line ends to LF, so loaded multi-line text would otherwise contain
   ''' only LF.
   ''' </summary>
   Private Function p_TP_Mehrzeilentext(ByVal Text As String) As String
      Return Replace(Replace(Text, ControlChars.CrLf, ControlChars.Lf), ControlChars.Lf, ControlChars.CrLf)
   End Function
#End Region

#Region "Puffern eines Elements"
   ''' <summary>
   ''' Free float to the direct successors only: each successor's own float counts as 0.
   ''' </summary>
   Public Function Puffer(ByVal ElementIndex As Integer) As Integer
      mPuffer_Gesamt = False
      Return p_Puffer(ElementIndex)
   End Function
   ''' <summary>
   ''' Total float: each successor's own float is added recursively, and the smallest sum along the
   ''' successor chains is kept, until elements that end on the project end are reached.
   ''' </summary>
   Public Function PufferGesamt(ByVal ElementIndex As Integer) As Integer
      mPuffer_Gesamt = True
      Return p_Puffer(ElementIndex)
   End Function
   ''' <summary>
   ''' Returns -1 for an invalid index, a Sammelvorgang, a milestone (Dauer 0) or any exception. The
   ''' project end is taken once from DatumNeustes before the recursion starts.
   ''' </summary>
   Private Function p_Puffer(ByVal ElementIndex As Integer) As Integer
      Try
         Dim E As E_Element = Me.Element(ElementIndex)
         If E Is Nothing Then
            Return -1
         ElseIf E.IstSammelvorgang Then
            'Sammelvorgänge ohne Puffer
            Return -1
         ElseIf E.IstMeilenstein Then
            'Meilenstein ohne Puffer
            Return -1
         End If
         'Enddatum (= vor weiteren Terminen)
         Me.mPuffer_Enddatum = Me.DatumNeustes
         'Und berechnen
         Return p_PufferBerechnen(ElementIndex)
      Catch ex As Exception
      End Try
      Return -1
   End Function
   Private Function p_PufferBerechnen(ByVal ElementIndex As Integer) As Integer
      'Prüfen, ob Endtermin = letzter Termin
      Dim D_bis As Date = Me.DatumBis(ElementIndex)
      ' An element that ends on the project end has float 0, which also ends the recursion in
      ' total mode.
      If D_bis = mPuffer_Enddatum Then Return 0

      Dim Z() As Integer = p_NachfolgendeElemente(ElementIndex)
      ' An element that has no EA successors and does not end on the project end gives -1.
      If Z Is Nothing Then Return -1

      Dim Puffer As Integer = Integer.MaxValue
      Dim FortlaufendeTage As Boolean = Me.Element(ElementIndex).FTage
      ' The float is the smallest gap over all successors, counted in calendar days if this
      ' element uses FTage and in working days otherwise. For example, an element ending on a
      ' Monday with successors starting on the Thursday and Friday of that week gives gaps 2 and
      ' 3, so the float is 2.
      For i As Integer = 0 To Z.Length - 1
         Dim ElementIndex_Sub As Integer = Z(i)
         Dim D_Sub_von As Date = Me.DatumVon(ElementIndex_Sub)
         Dim TP As Integer = p_Puffertage(D_bis, D_Sub_von, FortlaufendeTage)
         Dim PSub As Integer
         ' In total mode, one successor returning -1 makes the whole result -1. The recursion
         ' follows EA links, so it terminates only when those links contain no cycle.
         If mPuffer_Gesamt Then
            PSub = Me.p_PufferBerechnen(ElementIndex_Sub)
            If PSub = -1 Then Return -1
         Else
            PSub = 0
         End If
         Dim NewP As Integer = TP + PSub
         If NewP < Puffer Then Puffer = NewP
      Next

      Return Puffer
   End Function
   ''' <summary>
   ''' Rückgabe von Elementen, die nach einem angegebenen Index folgen
   ''' </summary>
   ''' <param name="ElementIndex"></param>
   Private Function p_NachfolgendeElemente(ByVal ElementIndex As Integer) As Integer()
      ' Successors are the Vorgang and Teilvorgang elements whose Abh lists this element's ID with
      ' type EA. Each is added once, even with several matching entries, in list order. Returns
      ' Nothing when there are none or when the index is invalid.
      Dim Ergebnis() As Integer = Nothing
      Dim N As Integer = 0
      With Me.TP.Body
         If .Element IsNot Nothing Then
            If ElementIndex < 0 Or ElementIndex >= .Element.Length Then Return Nothing
            Dim ID As Integer = .Element(ElementIndex).ID
            For i As Integer = 0 To .Element.Length - 1
               If i <> ElementIndex Then
                  With .Element(i)
                     If .ElementTyp = enumElementTyp.Vorgang Or .ElementTyp = enumElementTyp.Teilvorgang Then
                        If .Abh IsNot Nothing Then
                           For Each a As E_Element.E_Element_Abh In .Abh
                              If a.E_ID = ID AndAlso a.Typ = "EA" Then
                                 'Nachfolgeelement gefunden
                                 N += 1
                                 ReDim Preserve Ergebnis(0 To N - 1)
                                 Ergebnis(N - 1) = i
                                 Exit For
                              End If
                           Next
                        End If
                     End If
                  End With
               End If
            Next
         End If
      End With
      Return Ergebnis
   End Function
   Private Function p_Puffertage(ByVal D_von As Date, ByVal D_bis As Date, ByVal FortlaufendeTage As Boolean) As Integer
      ' Counts the days strictly between the two dates, so a successor starting the next day, the
      ' same day or earlier gives 0. For example, Monday to Thursday counts Tuesday and Wednesday,
      ' giving 2, and in working-day mode a weekend in between is not counted.
      Dim P As Integer = 0
      Dim DeTe As Date = D_von.Date
      Dim DeEnd As Date = D_bis.Date
      Do
         DeTe = DeTe.AddDays(1)
         If DeTe >= DeEnd Then Exit Do
         If FortlaufendeTage Then
            P += 1
         Else
            If Me.IstArbeitstag(DeTe) Then P += 1
         End If
      Loop
      Return P
   End Function
#End Region


#Region "Serialisieren / Deserialisieren (self-made für XML-String) der Dokumentdaten"
   ''' <summary>
   ''' Decodes the UTF-8 bytes into the XML text. A failed serialization gives an empty string,
   ''' which Dok_Deserialize rejects.
   ''' </summary>
   Private Function Dok_Serialize(ByVal X As DokTP) As String
      Dim Bytes As Byte() = Dok_Serialize_Dok(X, GetType(DokTP))
      If Bytes Is Nothing Then
         Return ""
      Else
         Return Encoding.UTF8.GetString(Bytes)
      End If
   End Function
   ''' <summary>
   ''' Works for any given type. Any exception is swallowed and reported as Nothing, and ToArray is
   ''' read before Finally closes the stream.
   ''' </summary>
   Private Function Dok_Serialize_Dok(ByVal X As Object, ByVal XType As Type) As Byte()
      Dim XMLStream As MemoryStream = Nothing
      Try
         'Serialisieren
         Dim Formatierer As XmlSerializer = New XmlSerializer(XType)
         XMLStream = New MemoryStream()
         Formatierer.Serialize(XMLStream, X)
         Return XMLStream.ToArray
      Catch ex As Exception
         Return Nothing
      Finally
         If XMLStream IsNot Nothing Then
            XMLStream.Close()
            XMLStream.Dispose()
         End If
      End Try
   End Function
   ''' <summary>
   ''' X is replaced in every case: by the new document on success and by Nothing on failure. The
   ''' caller must restore a document afterwards, as the Dok_XMLString setter does with Reset.
   ''' </summary>
   Private Function Dok_Deserialize(ByRef X As DokTP, ByVal XString As String) As Boolean
      Dim B As Byte() = Encoding.UTF8.GetBytes(XString)
      Dim Ergebnis As Object = Nothing
      If Dok_Deserialize_Dok(Ergebnis, GetType(DokTP), B) Then
         X = CType(Ergebnis, DokTP)
         Return True
      Else
         X = Nothing
         Return False
      End If
   End Function
   ''' <summary>
   ''' XmlSerializer builds objects through their parameterless constructors, so DokTP's constructor
   ''' runs first and sections missing from the XML keep its empty sub-objects. Malformed XML or a
   ''' different root element raises an exception, which is reported as False.
   ''' </summary>
   Private Function Dok_Deserialize_Dok(ByRef X As Object, ByVal XType As Type, ByVal Bytes As Byte()) As Boolean
      Dim XMLStream As MemoryStream = Nothing
      Try
         'Deserialisieren
         Dim Formatierer As XmlSerializer = New XmlSerializer(XType)
         XMLStream = New MemoryStream(Bytes)
         X = Formatierer.Deserialize(XMLStream)

         Return True
      Catch ex As Exception
         Return False
      Finally
         If XMLStream IsNot Nothing Then
            XMLStream.Close()
            XMLStream.Dispose()
         End If
      End Try
   End Function
#End Region

#Region "Wochenenden, Feiertage"
   ''' <summary>
   ''' The seven-character string lists Monday to Sunday, with "1" marking a working day and any
   ''' other character a free day. For example, "1111110" makes Saturday a working day. Nothing, an
   ''' empty string or a string of another length falls back to Monday to Friday.
   ''' </summary>
   Public Sub WochenendeSetzen(ByVal WochenArbeitstage As String)
      'Wochenende, Std: 5 Arbeitstage ein Wochenende
      'Mo-Fr=1  Sa=0  So=0
      Dim WAT As String = "1111100"
      If Not String.IsNullOrEmpty(WochenArbeitstage) AndAlso WochenArbeitstage.Length = 7 Then WAT = WochenArbeitstage
      Const ja As String = "1"
      'Montag..Sonntag=6+0
      mWochenArbeitstage(1) = (WAT.Substring(0, 1) = ja)
      mWochenArbeitstage(2) = (WAT.Substring(1, 1) = ja)
      mWochenArbeitstage(3) = (WAT.Substring(2, 1) = ja)
      mWochenArbeitstage(4) = (WAT.Substring(3, 1) = ja)
      mWochenArbeitstage(5) = (WAT.Substring(4, 1) = ja)
      mWochenArbeitstage(6) = (WAT.Substring(5, 1) = ja)
      ' Sunday is the last character but goes to index 0, matching DayOfWeek.Sunday.
      mWochenArbeitstage(0) = (WAT.Substring(6, 1) = ja)
   End Sub
#End Region

#Region "Dokumentstruktur"
   ''' <summary>
   ''' One schedule element as stored in the Body. Converted values exist as zz_ strings for XML and
   ''' as XmlIgnore fields for code, and p_Element moves values between them. After loading, only
   ''' the typed fields are used; before saving, p_Arbeitsvariablen(False) refreshes the strings.
   ''' </summary>
   Public Class E_Element
      <XmlAttribute("Typ")> Public zz_ElementTyp As String
      <XmlAttribute("ID")> Public zz_ID As String
      <XmlAttribute("C")> Public Code As String
      <XmlAttribute("T")> Public Text As String
      <XmlAttribute("B")> Public zz_Beginn As String
      <XmlAttribute("D")> Public zz_Dauer As String
      <XmlAttribute("fT")> Public zz_FTage As String
      <XmlAttribute("H")> Public Grafiktext As String
      <XmlAttribute("K")> Public zz_Betrag As String
      <XmlAttribute("F")> Public Farbe As String
      <XmlAttribute("c")> Public zz_Verbergen As String
      ''' <summary>
      ''' Dependencies of this element, each naming another element by its ID.
      ''' </summary>
      <XmlElement("Abh")> Public Abh() As E_Element_Abh

      <XmlIgnore> Public ElementTyp As enumElementTyp
      <XmlIgnore> Public ID As Integer
      <XmlIgnore> Public Beginn As Date
      <XmlIgnore> Public Dauer As Integer
      <XmlIgnore> Public FTage As Boolean
      <XmlIgnore> Public Betrag As Double
      <XmlIgnore> Public Verbergen As Boolean

      ''' <summary>
      ''' Abhängigkeiten als Kurztext (z.B. "3;5AA+2T")
      ''' </summary>
      Public ReadOnly Property Abh_Text As String
         Get
            ' Short form of all dependencies, separated by ";". Each part is the 1-based position
            ' of the referenced element, looked up through gDok.ElementIndex, then the type and a
            ' signed offset ending in "fT" or "T", both omitted for EA with offset 0. For example,
            ' EA with offset 0 to index 2 plus AA with Diff 2 and Diff_fT False to index 4 gives
            ' "3;5AA+2T". An ID no longer present shows as 0.
            If Abh Is Nothing Then Return Nothing
            Dim S As String = Nothing
            For Each a As E_Element_Abh In Abh
               If S IsNot Nothing Then S &= ";"
               S &= (1 + gDok.ElementIndex(a.E_ID)).ToString
               If Not (a.Typ = "EA" And a.Diff = 0) Then
                  S &= a.Typ
                  If a.Diff <> 0 Then
                     If a.Diff > 0 Then
                        S = S & "+" & a.Diff.ToString
                     Else
                        S &= a.Diff.ToString
                     End If
                     If a.Diff_fT Then
                        S &= "fT"
                     Else
                        S &= "T"
                     End If
                  End If
               End If
            Next
            Return S
         End Get
      End Property

      Public ReadOnly Property TextInGrafik As String
         Get
            Return Grafiktext
         End Get
      End Property

      Public ReadOnly Property EndeDatum As Date
         Get
            Dim Arbeitstage As Boolean = Not FTage
            ' Counts Dauer days including the start day, in working days unless FTage is set, and
            ' snaps a non-working end forward. For example, a start on a Friday with Dauer 2 in a
            ' Monday to Friday week lands on Saturday and is snapped to Monday. The date helpers
            ' are called through gDok.
            Dim D As Date = gDok.DatumNachXTagen(Beginn, Dauer - 1, Arbeitstage)
            If Arbeitstage Then D = gDok.DatumNächsterArbeitstag(D, False)
            Return D
         End Get
      End Property

      Public ReadOnly Property IstVorgang As Boolean
         Get
            ' A Vorgang or Teilvorgang with Dauer above 0 is an activity, and with Dauer 0 it is a
            ' milestone (IstMeilenstein). A negative Dauer is neither, and a Sammelvorgang is
            ' never either.
            If ElementTyp = enumElementTyp.Vorgang Or ElementTyp = enumElementTyp.Teilvorgang Then
               Return Dauer > 0
            Else
               Return False
            End If
         End Get
      End Property

      Public ReadOnly Property IstMeilenstein As Boolean
         Get
            If ElementTyp = enumElementTyp.Vorgang Or ElementTyp = enumElementTyp.Teilvorgang Then
               Return Dauer = 0
            Else
               Return False
            End If
         End Get
      End Property

      Public ReadOnly Property IstVorgangOderMeilenstein As Boolean
         Get
            Return ElementTyp = enumElementTyp.Vorgang Or ElementTyp = enumElementTyp.Teilvorgang
         End Get
      End Property

      Public ReadOnly Property IstSammelvorgang As Boolean
         Get
            Return ElementTyp = enumElementTyp.Sammelvorgang
         End Get
      End Property

      ''' <summary>
      ''' Copies the typed fields and plain strings and creates new Abh entries, so changes to the
      ''' copy's dependencies do not reach the original. The zz_ strings are not copied;
      ''' p_Arbeitsvariablen regenerates them from the typed fields before saving.
      ''' </summary>
      Public Function DeepCopy() As E_Element
         Dim E As New E_Element
         With E
            .ElementTyp = Me.ElementTyp
            .ID = Me.ID
            .Code = Me.Code
            .Text = Me.Text
            .Beginn = Me.Beginn
            .Dauer = Me.Dauer
            .FTage = Me.FTage
            .Grafiktext = Me.Grafiktext
            .Betrag = Me.Betrag
            .Farbe = Me.Farbe
            .Verbergen = Me.Verbergen
            If Me.Abh Is Nothing Then
               .Abh = Nothing
            Else
               ReDim Preserve .Abh(Me.Abh.Length - 1)
               For i As Integer = 0 To Me.Abh.Length - 1
                  .Abh(i) = New E_Element_Abh
                  With .Abh(i)
                     .Typ = Me.Abh(i).Typ
                     .E_ID = Me.Abh(i).E_ID
                     .Diff = Me.Abh(i).Diff
                     .Diff_fT = Me.Abh(i).Diff_fT
                  End With
               Next
            End If
         End With
         Return E
      End Function

      ''' <summary>
      ''' E_ID is the referenced element's ID, not its index. Diff is a signed day offset, and
      ''' Diff_fT decides whether Abh_Text marks it "fT" or "T".
      ''' </summary>
      Public Class E_Element_Abh
         <XmlAttribute("Typ")> Public Typ As String
         <XmlAttribute("E")> Public zz_E_ID As String
         <XmlAttribute("D")> Public zz_Diff As String
         <XmlAttribute("Df")> Public zz_Diff_fT As String

         <XmlIgnore> Public E_ID As Integer
         <XmlIgnore> Public Diff As Integer
         <XmlIgnore> Public Diff_fT As Boolean
      End Class
   End Class

   ''' <summary>
   ''' Root of the stored document. The constructor creates all four sections so a new document has
   ''' no null section; Body.Element stays Nothing until an element is inserted.
   ''' </summary>
   <XmlRoot("BRIROTEC")>
   Public Class DokTP
      <XmlElement("Doc")> Public Doc As E_Doc
      <XmlElement("App")> Public App As E_App
      <XmlElement("Head")> Public Head As E_Head
      <XmlElement("Body")> Public Body As E_Body

      Public Sub New()
         Doc = New E_Doc
         App = New E_App
         Head = New E_Head
         Body = New E_Body
      End Sub

      Public Class E_Doc
         <XmlAttribute("DokID")> Public DokID As String
         <XmlAttribute("DokName")> Public DokName As String
         <XmlElement("DokText")> Public DokBeschreibung As String
         <XmlAttribute("DokFirma")> Public DokFirma As String
         <XmlAttribute("DokErstellt")> Public DokErstellt As String
         <XmlAttribute("DrkTitel")> Public DrkTitel As String
         <XmlAttribute("DrkDatum")> Public DrkDatum As String
         <XmlAttribute("OptCode")> Public zz_OptCode As String
         <XmlAttribute("OptKGT")> Public zz_OptKGT As String
         <XmlAttribute("OptLBFT")> Public zz_OptLBFT As String
         <XmlAttribute("OptLBWE")> Public zz_OptLBWE As String
         <XmlAttribute("SpaN")> Public zz_SpaN As String
         <XmlAttribute("SpaC")> Public zz_SpaC As String
         <XmlAttribute("SpaD")> Public zz_SpaD As String
         <XmlAttribute("SpaV")> Public zz_SpaV As String
         <XmlAttribute("SpaB")> Public zz_SpaB As String
         <XmlAttribute("SpaK")> Public zz_SpaK As String
         <XmlAttribute("SpaA")> Public zz_SpaA As String
         <XmlAttribute("SpaP")> Public zz_SpaP As String
         <XmlAttribute("SpaG")> Public zz_SpaG As String
         ''' <summary>
         ''' Weekday pattern that WochenendeSetzen reads after loading; it is saved as it stands and
         ''' is not rebuilt from the weekday table.
         ''' </summary>
         <XmlAttribute("AT")> Public Arbeitstage As String

         <XmlIgnore> Public Opt_Code As Boolean
         <XmlIgnore> Public Opt_KGT As Boolean
         <XmlIgnore> Public Opt_LBFT As Boolean
         <XmlIgnore> Public Opt_LBWE As Boolean
         <XmlIgnore> Public SpaN As Boolean
         <XmlIgnore> Public SpaC As Boolean
         <XmlIgnore> Public SpaD As Boolean
         <XmlIgnore> Public SpaV As Boolean
         <XmlIgnore> Public SpaB As Boolean
         <XmlIgnore> Public SpaK As Boolean
         <XmlIgnore> Public SpaA As Boolean
         <XmlIgnore> Public SpaP As Boolean
         <XmlIgnore> Public SpaG As Boolean

         ''' <summary>
         ''' Code der angezeigten Spalten
         ''' (N Name, C Code, T Typ, D Dauer, V Von, B Bis, K Betrag, A Abhängigkeiten, P Puffer, G Grafik)
         ''' </summary>
         Public ReadOnly Property SpaltenCode As String
            Get
               Dim S As String = Nothing
               Try
                  ' The Spa flags hide columns: a letter is added when its flag is False, T is
                  ' always present, and C also needs Opt_Code. With all flags False and Opt_Code
                  ' True, the code is "NCTDVBKAPG".
                  If Not SpaN Then S &= "N"
                  If Not SpaC And Opt_Code Then S &= "C"
                  S &= "T"
                  If Not SpaD Then S &= "D"
                  If Not SpaV Then S &= "V"
                  If Not SpaB Then S &= "B"
                  If Not SpaK Then S &= "K"
                  If Not SpaA Then S &= "A"
                  If Not SpaP Then S &= "P"
                  If Not SpaG Then S &= "G"
               Catch ex As Exception
                  S = "NCTDVBKAPG"
               End Try
               Return S
            End Get
         End Property
      End Class

      Public Class E_App
         <XmlAttribute("AppInfo")> Public AppInfo As String
         <XmlAttribute("AppVersion")> Public AppVersion As String
      End Class

      Public Class E_Head
         <XmlElement("P")> Public Projekt As E_Projekt
         <XmlElement("D")> Public Dokument As E_Dokument
         <XmlElement("F")> Public Feiertage As E_Feiertage
         <XmlElement("DRK")> Public Druck As E_Druck

         Public Sub New()
            Projekt = New E_Projekt
            Dokument = New E_Dokument
            Feiertage = New E_Feiertage
            Druck = New E_Druck
         End Sub

         Public Class E_Projekt
            <XmlAttribute("GUID")> Public GUID As String
            <XmlAttribute("Sb")> Public Suchbegriff As String
            <XmlAttribute("ID")> Public Identifikation As String
            <XmlAttribute("Bez")> Public Bezeichnung As String
            <XmlAttribute("B")> Public Beschreibung As String
            <XmlAttribute("A")> Public Adresse As String
            <XmlAttribute("Bh")> Public BauherrschaftID As String
            <XmlAttribute("WE")> Public Währungseinheit As String
         End Class

         Public Class E_Dokument
            <XmlAttribute("GUID")> Public GUID As String
            <XmlAttribute("Id")> Public Identifikation As String
            <XmlAttribute("Bez")> Public Bezeichnung As String
            <XmlAttribute("B")> Public Beschreibung As String
            <XmlAttribute("Spr")> Public zz_CRBSpr As String
            <XmlElement("N")> Public Notizen As String

            ''' <summary>
            ''' Parsed from zz_CRBSpr; 0 is stored as a missing attribute.
            ''' </summary>
            <XmlIgnore> Public CRBSpr As Integer
         End Class

         Public Class E_Feiertage
            <XmlElement("FT")> Public Feiertag() As E_Feiertag

            ''' <summary>
            ''' One holiday or holiday range; a DatumBis left at its default means a single day.
            ''' </summary>
            Public Class E_Feiertag
               <XmlAttribute("D")> Public zz_Datum As String
               <XmlAttribute("D2")> Public zz_DatumBis As String
               <XmlAttribute("T")> Public Text As String

               <XmlIgnore> Public Datum As Date
               <XmlIgnore> Public DatumBis As Date
            End Class
         End Class

         ''' <summary>
         ''' Print settings. p_Arbeitsvariablen pairs each zz_ attribute with a typed field below,
         ''' including zz_Kopfzeile2T with KopfTageseinteilung.
         ''' </summary>
         Public Class E_Druck
            <XmlAttribute("DN")> Public Druckername As String
            <XmlAttribute("PF")> Public Papierformat As String
            <XmlAttribute("HQ")> Public zz_Hochformat As String
            <XmlAttribute("RL")> Public zz_RandLinks As String
            <XmlAttribute("RO")> Public zz_RandOben As String
            <XmlAttribute("RR")> Public zz_RandRechts As String
            <XmlAttribute("RU")> Public zz_RandUnten As String
            <XmlAttribute("SA")> Public Schriftart As String
            <XmlAttribute("SS")> Public zz_Schriftgrösse As String
            <XmlAttribute("LF")> Public zz_LinieFormular As String
            <XmlAttribute("LA")> Public zz_LinieAbh As String
            <XmlAttribute("K1")> Public zz_Kopfzeile1 As String
            <XmlAttribute("K2")> Public zz_Kopfzeile2 As String
            <XmlAttribute("KS")> Public zz_Skalierung As String
            <XmlAttribute("FT")> Public zz_FaktorTag As String
            <XmlAttribute("FP")> Public zz_FaktorTagP As String
            <XmlAttribute("KT")> Public zz_Kopfzeile2T As String
            <XmlAttribute("OV")> Public zz_O_Seitenbreite As String
            <XmlAttribute("OZ")> Public zz_O_Zeilenabstand As String
            <XmlAttribute("OK")> Public zz_O_Kleben As String
            <XmlAttribute("OP")> Public zz_O_Verweispfeile As String
            <XmlAttribute("BT")> Public zz_B_Tabelle As String
            <XmlAttribute("BTV")> Public zz_B_TabVon As String
            <XmlAttribute("BTB")> Public zz_B_TabBis As String
            <XmlAttribute("BK")> Public zz_B_Kalender As String
            <XmlAttribute("BKV")> Public zz_B_KalVon As String
            <XmlAttribute("BKB")> Public zz_B_KalBis As String
            <XmlAttribute("BKE")> Public zz_B_KalElemente As String

            <XmlIgnore> Public Hochformat As Boolean
            <XmlIgnore> Public RandLinks As Single
            <XmlIgnore> Public RandOben As Single
            <XmlIgnore> Public RandRechts As Single
            <XmlIgnore> Public RandUnten As Single
            <XmlIgnore> Public Schriftgrösse As Single
            <XmlIgnore> Public LinieFormular As Single
            <XmlIgnore> Public LinieAbh As Single
            <XmlIgnore> Public Kopfzeile1 As Integer
            <XmlIgnore> Public Kopfzeile2 As Integer
            <XmlIgnore> Public Skalierung As Integer
            <XmlIgnore> Public FaktorTag As Single
            <XmlIgnore> Public FaktorTagP As Single
            <XmlIgnore> Public KopfTageseinteilung As Integer
            <XmlIgnore> Public O_Seitenbreite As Boolean
            <XmlIgnore> Public O_Zeilenabstand As Integer
            <XmlIgnore> Public O_Kleben As Boolean
            <XmlIgnore> Public O_Verweispfeile As Boolean
            <XmlIgnore> Public B_Tabelle As Boolean
            <XmlIgnore> Public B_TabVon As Integer
            <XmlIgnore> Public B_TabBis As Integer
            <XmlIgnore> Public B_Kalender As Boolean
            <XmlIgnore> Public B_KalVon As Date
            <XmlIgnore> Public B_KalBis As Date
            <XmlIgnore> Public B_KalElemente As Boolean
         End Class
      End Class

      Public Class E_Body
         ''' <summary>
         ''' Flat element list in display order, where Sammelvorgang groups are formed only by
         ''' position.
         ''' </summary>
         <XmlElement("E")> Public Element() As E_Element
      End Class
   End Class

   ''' <summary>
   ''' Values start at 1, so 0, which comes from a missing Typ attribute or from the ElementTyp
   ''' getter's out-of-range result, matches no member.
   ''' </summary>
   Public Enum enumElementTyp As Integer
      Vorgang = 1
      Sammelvorgang = 2
      Teilvorgang = 3
   End Enum
#End Region

End Class
