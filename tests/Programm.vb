Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs the program's main form, the default instance that the application framework
''' starts (My.Forms.frmMain), on one UI thread, as the start does after a granted licence. The
''' login itself stays in the program; its own tests drive frmLogin.
''' </summary>
Friend Module Programm

    Private mThread As Thread
    Private mInvoker As Control

    ''' <summary>
    ''' Runs Aktion on the UI thread and waits for it; its exception is thrown here.
    ''' </summary>
    Public Sub Ausführen(Aktion As Action)
        If mThread Is Nothing Then
            Dim Bereit As New ManualResetEvent(False)
            mThread = New Thread(Sub()
                                     mInvoker = New Control()
                                     mInvoker.CreateControl()
                                     Bereit.Set()
                                     Application.Run()
                                 End Sub)
            mThread.IsBackground = True
            mThread.SetApartmentState(ApartmentState.STA)
            mThread.Start()
            Bereit.WaitOne()
        End If
        Dim Fehler As Exception = Nothing
        mInvoker.Invoke(New MethodInvoker(Sub()
                                              Try
                                                  Aktion()
                                              Catch ex As Exception
                                                  Fehler = ex
                                              End Try
                                          End Sub))
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    ''' <summary>
    ''' A new main window with an empty plan; the one before is disposed.
    ''' </summary>
    Public Function Start() As frmMain
        Dim Alt As frmMain = Global.BRIROTEC.My.MyProject.Forms.m_frmMain
        If Alt IsNot Nothing Then Alt.Dispose()
        Dim f As frmMain = Global.BRIROTEC.My.MyProject.Forms.frmMain
        ' Shown asks for the login: here the licence counts as granted.
        GetType(Form).GetEvent("Shown").RemoveEventHandler(f, [Delegate].CreateDelegate(GetType(EventHandler), f, "frmMain_Shown"))
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' A plan as Datei > Neu makes it, saved to Datei.
    ''' </summary>
    Public Function NeuerPlan(f As frmMain, Datei As String, Optional Name As String = "Testplan") As Dialoge
        Dim d As New Dialoge()
        d.Bei("frmTerminplan", Sub(t As frmTerminplan)
                                   t.tbxBez.Text = Name
                                   t.btnOK.PerformClick()
                               End Sub)
        d.Datei(Datei)
        f.mnuNeu.PerformClick()
        d.Fertig()
        Return d
    End Function

    ''' <summary>
    ''' Inserts a task through Vorgang > Einfügen, below the selected element or as the first one;
    ''' with AbhTyp, a dependency of that type on the last element, picked from the grid's lists.
    ''' </summary>
    Public Sub VorgangEinfügen(f As frmMain, Text As String, Dauer As Integer, Optional Beginn As Date = Nothing, Optional AbhTyp As String = Nothing)
        Dim d As New Dialoge()
        d.Bei("frmVorgang", Sub(v As frmVorgang)
                                v.tbxText.Text = Text
                                v.tbxDauer.Text = If(Dauer = 0, "", Dauer.ToString)
                                If Beginn <> Nothing Then v.dtpBeginn.Value = Beginn
                                If AbhTyp IsNot Nothing Then
                                    For Spalte As Integer = 0 To 1
                                        v.dgvAbh.CurrentCell = v.dgvAbh.Rows(0).Cells(Spalte)
                                        v.dgvAbh.BeginEdit(True)
                                        Dim c As ComboBox = v.dgvAbh.EditingControl
                                        c.SelectedIndex = If(Spalte = 0, c.Items.IndexOf(AbhTyp), c.Items.Count - 1)
                                        v.dgvAbh.EndEdit()
                                    Next
                                End If
                                v.btnOK.PerformClick()
                            End Sub)
        If gDok.ElementAnzahl = 0 Then
            f.mnuE_VorgangEinfügenErster.PerformClick()
        Else
            f.mnuE_VorgangEinfügenUnterhalb.PerformClick()
        End If
        d.Fertig()
    End Sub

    ''' <summary>
    ''' The bars as the last paint of the calendar recorded them, by element index.
    ''' </summary>
    Public Function Balken(f As frmMain) As Dictionary(Of Integer, RectangleF)
        f.picKal.Refresh()
        Application.DoEvents()
        Dim d As New Dictionary(Of Integer, RectangleF)
        Dim Rect() As RectangleF = Feld(f, "_KalBlk_Rect"), EId() As Integer = Feld(f, "_KalBlk_EId")
        For i As Integer = 0 To CInt(Feld(f, "_KalBlk_Anz")) - 1
            d(EId(i)) = Rect(i)
        Next
        Return d
    End Function

    ''' <summary>A field of o or of one of its base types, private ones too.</summary>
    Public Function Feld(o As Object, Name As String) As Object
        Dim t As Type = o.GetType()
        Do
            Dim fi = t.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        Loop
    End Function

    ''' <summary>Raises a control's event through its On... method, as Windows Forms does.</summary>
    Public Sub Ereignis(c As Control, Methode As String, e As EventArgs)
        GetType(Control).GetMethod(Methode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>A click on the table row of the element, as the user selects it.</summary>
    Public Sub Auswählen(f As frmMain, ElementIndex As Integer)
        Dim r As RectangleF = Balken(f)(ElementIndex)
        Ereignis(f.picTab, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 150, CInt(r.Top + r.Height / 2), 0))
    End Sub

    ''' <summary>A key pressed in the main window (KeyPreview).</summary>
    Public Sub Taste(f As frmMain, Tasten As Keys)
        Ereignis(f, "OnKeyDown", New KeyEventArgs(Tasten))
    End Sub

    ''' <summary>
    ''' Presses the left mouse button at (x1, y1), drags to (x2, y2) and lets go, as the user does.
    ''' </summary>
    Public Sub Maus(c As Control, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        Ereignis(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(x1), CInt(y1), 0))
        For s As Integer = 1 To 5
            Dim x As Integer = CInt(x1 + (x2 - x1) * s / 5), y As Integer = CInt(y1 + (y2 - y1) * s / 5)
            Ereignis(c, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
        Next
        Ereignis(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, CInt(x2), CInt(y2), 0))
    End Sub

    Public Function Texte() As String
        Return String.Join(",", Enumerable.Range(0, gDok.ElementAnzahl).Select(Function(i) gDok(i).Text & CInt(gDok(i).ElementTyp)))
    End Function

    ''' <summary>A plan with the elements given as text and type (V, S, T), each a day long.</summary>
    Public Function Plan(ParamArray Elemente() As String) As frmMain
        Dim f As frmMain = Start()
        NeuerPlan(f, Temp("plan"))
        For i As Integer = 0 To Elemente.Length - 1
            Dim Typ As clsTP.enumElementTyp = InStr("VST", Elemente(i)(0))
            gDok.ElementEinfügen(New clsTP.E_Element With {.ElementTyp = Typ, .Text = Elemente(i), .Beginn = #1/4/2027#, .Dauer = 1}, i - 1, True)
        Next
        Return f
    End Function

    Public Function Temp(Name As String) As String
        Dim Pfad As String = IO.Path.Combine(IO.Path.GetTempPath(), "brirotec-test-" & Name & ".brirotec")
        IO.File.Delete(Pfad)
        Return Pfad
    End Function

End Module

''' <summary>
''' Answers the modal dialogs that the program opens, in order. Each step names the dialog's type
''' and acts on it; a MsgBox is answered with a button and its text kept in Meldungen. A dialog that
''' no step expects is closed after a few seconds and reported by Fertig, so no test hangs.
''' </summary>
Friend Class Dialoge
    Private ReadOnly mSchritte As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents mTimer As New Windows.Forms.Timer With {.Interval = 20}
    Private mWarten As Integer
    Public ReadOnly Meldungen As New List(Of String)
    Public ReadOnly Unerwartet As New List(Of String)

    Public Sub New()
        mTimer.Start()
    End Sub

    Public Function Bei(Of T As Form)(Typname As String, Aktion As Action(Of T)) As Dialoge
        mSchritte.Enqueue(New KeyValuePair(Of String, Action(Of Form))(Typname, Sub(f) Aktion(CType(f, T))))
        Return Me
    End Function

    ''' <summary>A MsgBox, answered with Antwort.</summary>
    Public Function Meldung(Optional Antwort As DialogResult = DialogResult.OK) As Dialoge
        Return Bei(Of Form)("MessageBoxForm", Sub(f) f.DialogResult = Antwort)
    End Function

    ''' <summary>An open or save dialog, answered with Pfad.</summary>
    Public Function Datei(Pfad As String) As Dialoge
        Return Bei(Of Form)("DialogForm", Sub(f)
                                             Dim Owner As Object = Feld(f, "owner")
                                             CType(Feld(Owner, "fileNameComboBox"), ComboBox).Text = Pfad
                                             CType(Feld(Owner, "openSaveButton"), Button).PerformClick()
                                         End Sub)
    End Function

    ''' <summary>Waits until every step ran and checks that no other dialog came up.</summary>
    Public Sub Fertig()
        Dim Bis As Date = Now.AddSeconds(10)
        Do While mSchritte.Count > 0 AndAlso Now < Bis
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Application.DoEvents()
        mTimer.Stop()
        Assert.Empty(Unerwartet)
        Assert.True(mSchritte.Count = 0, "Dialog kam nicht: " & If(mSchritte.Count > 0, mSchritte.Peek().Key, ""))
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        Dim f As Form = Nothing
        For Each x As Form In Application.OpenForms
            If x.Visible AndAlso x.Modal Then f = x
        Next
        If f Is Nothing Then Return
        If mSchritte.Count > 0 AndAlso f.GetType().Name = mSchritte.Peek().Key Then
            Dim s = mSchritte.Dequeue()
            If f.GetType().Name = "MessageBoxForm" Then Meldungen.Add(CStr(Feld(f, "msgbox_text")))
            mWarten = 0
            Dim a As Action(Of Form) = s.Value
            f.BeginInvoke(New MethodInvoker(Sub() a(f)))
        Else
            mWarten += 1
            If mWarten > 150 Then
                Dim t As String = If(f.GetType().Name = "MessageBoxForm", CStr(Feld(f, "msgbox_text")), f.Text)
                Unerwartet.Add(f.GetType().Name & ": " & t)
                f.DialogResult = DialogResult.Cancel
                mWarten = 0
            End If
        End If
    End Sub
End Class
