' Lets the user choose a map projection, held as a space-separated key=value string. The user
' either picks a stored coordinate system from a list or builds one from the datum, spheroid and
' projection combos plus up to seven parameter boxes. On load, the projection catalogue XML fills
' the combos, parallel ArrayLists of codes and the coordinate system list, and SetParameters then
' parses the current string back into the controls. CheckParameters and GetParameters turn the
' controls into a new string in myprojection, and SaveParameters can add it as a named coordinate
' system written to Projections.xml in the startup folder, which later loads use in place of the
' embedded copy. ComboProjection's Enabled flag stops SetParameters' own selections from
' re-entering it through ComboProjection_SelectedIndexChanged.
Imports System.Collections
Imports System.Xml
Imports System.IO

Namespace UI
Public Class ProjectionDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form vars
    Private myprojection As String

    Public Property Projection() As String
        Get
            ' The stored string joins "utm south" with "+" so the space split in SetParameters
            ' keeps it as one token; that "+" is turned back into a space here.
            Projection = myprojection.Replace("utm+south", "utm south")
        End Get
        Set(ByVal Value As String)
            myprojection = Value
            ' Nothing is kept as Nothing, so ProjectionDialog_Load later falls back to its longlat
            ' WGS84 default.
            If (Not (myprojection Is Nothing)) Then
                myprojection = Value.Replace("utm south", "utm+south")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the whole catalogue for the form's lifetime; SetParameters queries it for projection,
    ''' datum and spheroid attributes, and SaveParameters appends to it and writes it out.
    ''' </summary>
    Private XmlDoc As XmlDocument = New XmlDocument
    ''' <summary>
    ''' Each ArrayList holds, at index i, the code of the item at index i of ComboDatum,
    ''' ComboSpheroid, ComboProjection or ListCoordSys. Both sides are only ever appended together,
    ''' so a control's SelectedIndex can index its list directly.
    ''' </summary>
    Private ArrayDatums As ArrayList = New ArrayList
    Private ArraySpheroids As ArrayList = New ArrayList
    Private ArrayProjections As ArrayList = New ArrayList
    Private ArrayCoordSys As ArrayList = New ArrayList
    ''' <summary>
    ''' Text given to a parameter box whose name has no entry in HashDefaults.
    ''' </summary>
    Private myDefault As String
    ''' <summary>
    ''' Maps a parameter name to its default text, gathered from the attributes of every child of
    ''' the Defaults node.
    ''' </summary>
    Private HashDefaults As Hashtable = New Hashtable

    Private Sub ProjectionDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim n As XmlNode
        Dim nd As XmlNode
        Dim n2 As XmlNode

        'Load Projections.xml
        'first check if there is a file in the startup path
        'this will have a user added custom projections

        If (File.Exists(Application.StartupPath & "\Projections.xml")) Then
            ' A file here, whether written by SaveParameters or placed by hand, replaces the
            ' embedded catalogue entirely rather than adding to it.
            XmlDoc.Load(Application.StartupPath & "\Projections.xml")
        Else
            'load from embedded resource stream (default shipped projections.xml)
            Dim stream As Stream = Me.GetType().Assembly.GetManifestResourceStream("Draberio.MapControl.Projections.xml")
            Dim projectionsfile As StreamReader = New StreamReader(stream)
            XmlDoc.LoadXml(projectionsfile.ReadToEnd)
            projectionsfile.Close()
            stream.Close()

        End If


        'load list of datums
        For Each n In XmlDoc.SelectNodes("//Datums/Datum")
            ComboDatum.Items.Add(n.InnerText)
            ' The datum attribute is the code written into projection strings; the element text is
            ' only the name shown in the combo.
            ArrayDatums.Add(n.Attributes("datum").InnerText)
        Next

        'load list of spheroids
        For Each n In XmlDoc.SelectNodes("//Spheroids/Spheroid")
            ComboSpheroid.Items.Add(n.InnerText)
            ArraySpheroids.Add(n.Attributes("ellps").InnerText)
        Next

        'load list of projections
        For Each n In XmlDoc.SelectNodes("//Projections/Projection")
            ComboProjection.Items.Add(n.InnerText)
            ArrayProjections.Add(n.Attributes("proj").InnerText)
        Next

        'load list of coordinate systems
        For Each n In XmlDoc.SelectNodes("//CoordinateSystems/CoordinateSystem")
            ListCoordSys.Items.Add(n.InnerText)
            Dim csparams As String = ""
            For Each xatt As XmlAttribute In n.Attributes
                ' Every attribute, in document order, becomes name=value, e.g. id="a" proj="b"
                ' gives "id=a proj=b" once the trailing space is trimmed; SetParameters skips the
                ' id token.
                csparams += xatt.Name & "=" & xatt.InnerText & " "
            Next
            ArrayCoordSys.Add(csparams.Trim)
        Next


        'get defaults
        nd = XmlDoc.SelectSingleNode("//Defaults")
        If (nd IsNot Nothing) Then
            myDefault = nd.Attributes("default").Value
            For Each n2 In nd.ChildNodes
                For Each att As XmlAttribute In n2.Attributes
                    ' Hashtable.Add throws when the same attribute name appears on more than one
                    ' child of Defaults, and nothing in Load handles that.
                    HashDefaults.Add(att.Name, att.Value)
                Next
            Next
        End If

        'initialize parameters
        lblParameter(1) = Me.LabelParameter1
        lblParameter(2) = Me.LabelParameter2
        lblParameter(3) = Me.LabelParameter3
        lblParameter(4) = Me.LabelParameter4
        lblParameter(5) = Me.LabelParameter5
        lblParameter(6) = Me.LabelParameter6
        lblParameter(7) = Me.LabelParameter7
        txtParameter(1) = Me.TextParameter1
        txtParameter(2) = Me.TextParameter2
        txtParameter(3) = Me.TextParameter3
        txtParameter(4) = Me.TextParameter4
        txtParameter(5) = Me.TextParameter5
        txtParameter(6) = Me.TextParameter6
        txtParameter(7) = Me.TextParameter7

        'initialize selected projection if not set yet
        If (myprojection Is Nothing) Then myprojection = "proj=longlat datum=WGS84 ellps=WGS84"
        ' Runs even when no stored coordinate system matches, so the combos and parameter boxes
        ' always reflect the current string.
        SetParameters(myprojection)

        'try set selected in list of coord sys
        For i = 0 To ArrayCoordSys.Count - 1
            ' Each match sets SelectedIndex, which fires ListCoordSys_SelectedIndexChanged and
            ' reparses the full stored string; with several matches the last one stays selected.
            ' EndsWith allows the stored string's leading id token, e.g. "id=x proj=longlat
            ' datum=WGS84 ellps=WGS84" matches the default.
            If (ArrayCoordSys.Item(i).ToString.EndsWith(myprojection)) Then ListCoordSys.SelectedIndex = i
        Next

        'if still nothing selected, change tab
        If (ListCoordSys.SelectedIndex < 0) Then TabControl1.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' Index 0 of each array is unused. Entries 1 to 7 are filled in ProjectionDialog_Load before
    ''' its first SetParameters call, and every loop over them runs from 1 to 7.
    ''' </summary>
    Private lblParameter(7) As Label
    Private txtParameter(7) As TextBox

    ''' <summary>
    ''' Returns False after a message when any token fails. Order matters: the proj token tags the
    ''' parameter boxes and fills them with defaults, so values for those parameters survive only
    ''' when their tokens come after it, which is the order GetParameters writes.
    ''' </summary>
    Private Function SetParameters(ByVal pars As String) As Boolean
        'set parameters
        Dim i As Integer
        Dim j As Integer
        Dim ss() As String
        Dim s As String
        Dim projid As Integer
        Dim datid As Integer
        Dim elpsid As Integer
        Dim defnode As XmlNode

        Try
            'hide all parameters
            For i = 1 To 7
                ' Clearing Tag matters because Case Else and GetParameters treat the first
                ' untagged box as the end of the parameters.
                lblParameter(i).Text = Nothing
                txtParameter(i).Text = Nothing
                txtParameter(i).Visible = False
                txtParameter(i).Tag = Nothing
            Next


            j = 0
            ' Splits on single spaces, so two spaces in a row give an empty token, which falls to
            ' Case Else.
            For Each s In pars.Split(" ")
                ss = s.Split("=")

                ' Keys are compared in lower case, so "Proj=" from
                ' ComboProjection_SelectedIndexChanged matches. A datum, towgs84, ellps or proj
                ' token without "=" raises IndexOutOfRangeException, handled by the Catch.
                Select Case (ss(0).ToLower)
                    Case "id"
                        Continue For

                    Case "datum"
                        'set selected datum
                        ComboDatum.Enabled = False
                        ' Reset first, so an unknown datum code leaves nothing selected and
                        ' CheckParameters will then refuse the dialog.
                        ComboDatum.SelectedIndex = -1
                        For datid = 0 To ArrayDatums.Count - 1
                            If (ArrayDatums.Item(datid).ToString = ss(1)) Then ComboDatum.SelectedIndex = datid
                        Next
                        ComboDatum.Enabled = True

                    Case "towgs84"
                        'set the datum that has these shift values
                        ComboDatum.SelectedIndex = -1
                        ' The towgs84 text must match exactly, e.g. towgs84=1,2,3 finds only a
                        ' Datum whose attribute is "1,2,3" with no added spaces; no match leaves
                        ' the datum unselected.
                        defnode = XmlDoc.SelectSingleNode("//Datums/Datum[@towgs84='" & ss(1) & "']")
                        If (defnode IsNot Nothing) Then ComboDatum.SelectedIndex = ArrayDatums.IndexOf(defnode.Attributes("datum").InnerText)

                    Case "ellps"
                        'set selected spheroid
                        ComboSpheroid.Enabled = False
                        ComboSpheroid.SelectedIndex = -1
                        For elpsid = 0 To ArraySpheroids.Count - 1
                            If (ArraySpheroids.Item(elpsid).ToString = ss(1)) Then ComboSpheroid.SelectedIndex = elpsid
                        Next
                        ComboSpheroid.Enabled = True

                    Case "proj"
                        'set selected projection
                        ComboProjection.Enabled = False
                        ' Setting SelectedIndex here fires ComboProjection_SelectedIndexChanged,
                        ' which exits at once because the combo is disabled until the end of this
                        ' case.
                        ComboProjection.SelectedIndex = -1
                        For projid = 0 To ArrayProjections.Count - 1
                            If (ArrayProjections.Item(projid).ToString = ss(1)) Then ComboProjection.SelectedIndex = projid
                        Next

                        'find projection xml node
                        defnode = XmlDoc.SelectSingleNode("//Projections/Projection[@proj='" & ss(1) & "']")
                        If (defnode IsNot Nothing) Then
                            'find proj node and set variables for parameters
                            j = 0
                            ' Every attribute except proj takes the next box in order, with its
                            ' name in Tag and its value as the label. More than seven such
                            ' attributes would index past txtParameter(7) and end in the Catch.
                            For Each attr As XmlAttribute In defnode.Attributes
                                If (attr.Name.ToLower <> "proj") Then
                                    j = j + 1
                                    txtParameter(j).Visible = True
                                    txtParameter(j).Tag = attr.Name
                                    ' A name missing from HashDefaults yields Nothing, which the
                                    ' TextBox shows as an empty string, so the next line
                                    ' substitutes myDefault.
                                    txtParameter(j).Text = HashDefaults(attr.Name)
                                    If (txtParameter(j).Text = "") Then txtParameter(j).Text = myDefault
                                    lblParameter(j).Text = attr.InnerText
                                End If
                            Next
                        Else
                            ' Parsing continues with the remaining tokens after this message, and
                            ' the function still returns True.
                            MessageBox.Show("Unknown Projection code: " & s & Environment.NewLine & "Please check your custom projections.xml file (or delete it)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End If
                        ComboProjection.Enabled = True

                    Case Else

                        'set value of the parameter with a matching name
                        j = j + 1
                        ' Tagged boxes are contiguous from 1, so the first untagged one ends the
                        ' search. The comparison with Tag is case-sensitive, unlike the Select
                        ' Case keys.
                        For i = 1 To 7
                            If (txtParameter(i).Tag Is Nothing) Then Exit For
                            If (txtParameter(i).Tag.ToString = ss(0)) Then txtParameter(i).Text = ss(1)
                        Next
                        ' A spheroid written as its axis values in place of ellps is found by them.
                        For Each defnode In XmlDoc.SelectNodes("//Spheroids/Spheroid")
                            ' Any token whose name and value equal an attribute of some Spheroid
                            ' selects that spheroid, even one that also filled a parameter box;
                            ' with several matches the last wins.
                            If (defnode.Attributes(ss(0)) IsNot Nothing AndAlso defnode.Attributes(ss(0)).Value = ss(1)) Then ComboSpheroid.SelectedIndex = ArraySpheroids.IndexOf(defnode.Attributes("ellps").InnerText)
                        Next

                End Select


            Next

            Return True

        Catch ex As Exception
            ' The message shows the whole input string, not the token that failed.
            MessageBox.Show("Error processing projection parameters: " & pars, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Each combo needs a selection, and the first empty one gets focus. Each visible parameter box
    ''' must parse as a Double, with blank boxes set to "0" first. Double.Parse uses the current
    ''' culture, so the accepted decimal separator follows the user's settings.
    ''' </summary>
    Private Function CheckParameters() As Boolean
        Dim i As Integer
        Dim d As Double
        Try
            'check datum set
            If (ComboDatum.SelectedIndex < 0) Then
                ComboDatum.Focus()
                Return False
            End If

            'check spheroid set
            If (ComboSpheroid.SelectedIndex < 0) Then
                ComboSpheroid.Focus()
                Return False
            End If

            'check projection set
            If (ComboProjection.SelectedIndex < 0) Then
                ComboProjection.Focus()
                Return False
            End If

            'check parameters are numeric
            For i = 1 To 7
                With txtParameter(i)
                    ' Visible boxes run contiguously from 1, so the first hidden one ends the
                    ' checks.
                    If (Not .Visible) Then Exit For
                    If (.Text Is Nothing) Then .Text = "0"
                    If (.Text = "") Then .Text = "0"
                    Try
                        d = Double.Parse(.Text)
                    Catch ex As Exception
                        .Focus()
                        MessageBox.Show("Parameter is invalid, must be a numeric value")
                        Return False
                    End Try
                End With
            Next

            Return True

        Catch ex As Exception
            MessageBox.Show("Error processing projection parameters: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the string from the controls into myprojection in the order proj, datum or towgs84,
    ''' spheroid, parameters. Example: projection code P, a datum D with no towgs84, a spheroid E
    ''' whose only attribute is ellps, and one box tagged k holding " 5 " give "proj=P datum=D
    ''' ellps=E k=5".
    ''' </summary>
    Private Function GetParameters() As Boolean
        Dim i As Integer
        Dim s, datum, spheroid As String
        Dim atts As XmlAttribute
        Dim n As XmlNode

        Try

            'check datum set
            If (ComboDatum.SelectedIndex < 0) Then
                ComboDatum.Focus()
                Return False
            End If

            'check spheroid set
            If (ComboSpheroid.SelectedIndex < 0) Then
                ComboSpheroid.Focus()
                Return False
            End If

            'check projection set
            If (ComboProjection.SelectedIndex < 0) Then
                ComboProjection.Focus()
                Return False
            End If

            'get projection
            s = "proj=" & ArrayProjections.Item(ComboProjection.SelectedIndex).ToString

            'get datum
            datum = ArrayDatums.Item(ComboDatum.SelectedIndex).ToString
            ' The code came from this document, so the lookup finds the node that supplied it, or
            ' the first one if codes repeat.
            n = XmlDoc.SelectSingleNode("//Datums/Datum[@datum='" & datum & "']")
            ' A datum with a towgs84 attribute is written as towgs84=... in place of datum=...;
            ' SetParameters selects the datum by those values.
            atts = n.Attributes("towgs84")

            If (atts Is Nothing) Then
                s += " datum=" & datum
            Else
                s += " towgs84=" & atts.InnerText
            End If
            n = Nothing

            'get spheroid
            spheroid = ArraySpheroids.Item(ComboSpheroid.SelectedIndex).ToString
            n = XmlDoc.SelectSingleNode("//Spheroids/Spheroid[@ellps='" & spheroid & "']")
            ' Attributes.Count = 1 means the Spheroid has only ellps. Otherwise every other
            ' attribute is written in place of ellps, and SetParameters' Case Else finds the
            ' spheroid again by them.
            If (n.Attributes.Count = 1) Then
                s += " ellps=" & spheroid
            Else
                For Each a As XmlAttribute In n.Attributes
                    If (a.Name <> "ellps") Then
                        s += " " & a.Name & "=" & a.Value
                    End If
                Next
            End If
            n = Nothing

            'get parameters, build string
            For i = 1 To 7
                With txtParameter(i)
                    ' The boxes in use carry their parameter name in Tag; Visible is False for
                    ' all of them while the list of coordinate systems is the page shown.
                    If (.Tag Is Nothing) Then Exit For
                    If (Not (.Tag Is Nothing)) Then
                        s += " " & .Tag.ToString & "=" & .Text.Trim
                    End If
                End With
            Next

            'set projection
            myprojection = s

            Return True

        Catch ex As Exception
            MessageBox.Show("Error processing projection parameters: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends the current selection as a CoordinateSystem element, writes the whole document to
    ''' Projections.xml in the startup folder and adds the entry to ListCoordSys and ArrayCoordSys
    ''' at matching indexes. An id already used by any CoordinateSystem, compared case-sensitively,
    ''' is refused. Attributes go in the order id, proj, datum or towgs84, spheroid, parameters, so
    ''' the joined list string ends with the text GetParameters produces, which the EndsWith match
    ''' in ProjectionDialog_Load relies on.
    ''' </summary>
    Private Function SaveParameters(ByVal id As String, ByVal name As String) As Boolean
        Dim datum, spheroid As String
        Dim atts As XmlAttribute
        Dim n, nsav As XmlNode

        Try

            'check datum set
            If (ComboDatum.SelectedIndex < 0) Then
                ComboDatum.Focus()
                Return False
            End If

            'check spheroid set
            If (ComboSpheroid.SelectedIndex < 0) Then
                ComboSpheroid.Focus()
                Return False
            End If

            'check projection set
            If (ComboProjection.SelectedIndex < 0) Then
                ComboProjection.Focus()
                Return False
            End If

            'check if id already exists
            Dim idexists As Boolean = False
            For Each cs As XmlNode In XmlDoc.SelectNodes("//CoordinateSystems/CoordinateSystem")
                If (cs.Attributes("id") IsNot Nothing AndAlso cs.Attributes("id").Value = id) Then idexists = True
            Next
            If (idexists) Then
                MessageBox.Show("Coordinate system ID '" & id & "' already exists !")
                Return False
            End If


            'create new node
            nsav = XmlDoc.CreateElement("CoordinateSystem")
            nsav.Attributes.Append(XmlDoc.CreateAttribute("id")).Value = id
            nsav.InnerText = name

            'get projection
            nsav.Attributes.Append(XmlDoc.CreateAttribute("proj")).Value = ArrayProjections.Item(ComboProjection.SelectedIndex).ToString

            'get datum
            datum = ArrayDatums.Item(ComboDatum.SelectedIndex).ToString
            n = XmlDoc.SelectSingleNode("//Datums/Datum[@datum='" & datum & "']")
            atts = n.Attributes("towgs84")

            If (atts Is Nothing) Then
                nsav.Attributes.Append(XmlDoc.CreateAttribute("datum")).Value = datum
            Else
                nsav.Attributes.Append(XmlDoc.CreateAttribute("towgs84")).Value = atts.InnerText
            End If
            n = Nothing

            'get spheroid
            spheroid = ArraySpheroids.Item(ComboSpheroid.SelectedIndex).ToString
            n = XmlDoc.SelectSingleNode("//Spheroids/Spheroid[@ellps='" & spheroid & "']")

            If (n.Attributes.Count = 1) Then
                nsav.Attributes.Append(XmlDoc.CreateAttribute("ellps")).Value = spheroid
            Else
                For Each a As XmlAttribute In n.Attributes
                    If (a.Name <> "ellps") Then
                        nsav.Attributes.Append(XmlDoc.CreateAttribute(a.Name)).Value = a.Value
                    End If
                Next
            End If
            n = Nothing

            'get parameters, build string
            Dim i As Integer
            For i = 1 To 7
                With txtParameter(i)
                    ' Only boxes from 1 up to the first hidden one are written.
                    If (Not .Visible) Then Exit For
                    If (Not (.Tag Is Nothing)) Then
                        nsav.Attributes.Append(XmlDoc.CreateAttribute(.Tag.ToString)).Value = .Text.Trim
                    End If
                End With
            Next

            'add node to xml
            n = XmlDoc.SelectSingleNode("//CoordinateSystems")
            ' Without a CoordinateSystems element n is Nothing, and this call throws into the
            ' Catch before anything is saved.
            n.AppendChild(nsav)
            n = Nothing

            'save xml
            XmlDoc.Save(Application.StartupPath & "/Projections.xml")


            'add to lists
            ListCoordSys.Items.Add(name)
            ' Built exactly as in ProjectionDialog_Load, so this entry matches what a later load
            ' of the saved file produces.
            Dim csparams As String = ""
            For Each xatt As XmlAttribute In nsav.Attributes
                csparams += xatt.Name & "=" & xatt.InnerText & " "
            Next
            ArrayCoordSys.Add(csparams.Trim)

            Return True

        Catch ex As Exception
            ' A coordinate system that could not be saved leaves the document too.
            If (nsav IsNot Nothing AndAlso nsav.ParentNode IsNot Nothing) Then nsav.ParentNode.RemoveChild(nsav)
            MessageBox.Show("Error saving custom projection parameters " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    Private Sub ListCoordSys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListCoordSys.SelectedIndexChanged
        ' Exits while nothing is selected, which includes the -1 set by
        ' TabControl1_SelectedIndexChanged on every tab change, so the controls keep their values
        ' then.
        If (Not ListCoordSys.Enabled) Then Exit Sub
        If (ListCoordSys.SelectedIndex < 0) Then Exit Sub

        SetParameters(ArrayCoordSys.Item(ListCoordSys.SelectedIndex).ToString)

    End Sub

    Private Sub ComboProjection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboProjection.SelectedIndexChanged
        If (Not ComboProjection.Enabled) Then Exit Sub
        If (ComboProjection.SelectedIndex < 0) Then Exit Sub

        ' Only the proj token is passed, so the parameter boxes reset to their defaults while the
        ' datum and spheroid selections stay as they were.
        SetParameters("Proj=" & ArrayProjections.Item(ComboProjection.SelectedIndex).ToString)
        ComboProjection.Focus()

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' myprojection changes only when both the check and the rebuild succeed.
        If (CheckParameters()) Then
            GetParameters()
        End If
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If (CheckParameters()) Then
            ' GetParameters runs before the ID dialog, so myprojection already holds the new
            ' string even if the user then cancels the save.
            If (GetParameters()) Then
                Dim psave As ProjectionSave = New ProjectionSave
                If (psave.ShowDialog(Me) = DialogResult.OK) Then
                    SaveParameters(psave.TextID.Text, psave.TextName.Text)
                End If
                psave.Dispose()
            End If
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The list page always starts with nothing picked after a tab switch.
        ListCoordSys.SelectedIndex = -1
        ' Saving is offered only on pages after the first.
        ButtonSave.Enabled = (TabControl1.SelectedIndex > 0)
    End Sub
End Class
End Namespace
