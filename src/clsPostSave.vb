' Keeps per-window settings and one shared price-watch style in an XML file, holding a single
' XmlDocument in memory and writing the whole document back after every change. The constructor
' loads the file or builds a skeleton of a Config root with an empty Forms element, and methods
' that add a record append it under the first Forms or Config element found. Window records are
' Form elements matched on their name attribute, and several methods share one record: Save and
' Load handle position and size, chksave stores HiddenCols, and SaveFontColorMy, LoadFontColorMy
' and GetUpDownColorsMy handle per-window colours and font. A single PriceWatch element under
' Config holds the shared colours and font that LoadSetting and GetUpDownColors read back.
Imports System.Windows.Forms
Imports System.Xml

Public Class clsPostSave
    ''' <summary>
    ''' Path of the settings file, built from modFeeder.globApplicationPath; every load and save in
    ''' this class uses it.
    ''' </summary>
    Public Configfile As String = modFeeder.globApplicationPath & "\\Config.xml"
    ''' <summary>
    ''' Shared in-memory copy of the settings; each write method edits it and then saves all of it,
    ''' so no edit waits for a later call to reach the file.
    ''' </summary>
    Public doc As XmlDocument = New XmlDocument
    Public Sub New()

        ' An existing file is loaded as it stands, with no check for the Config or Forms elements
        ' that record-creating methods append to.
        If IO.File.Exists(Configfile) Then
            doc.Load(Configfile)
        Else
            CreateXML()
        End If
    End Sub
    ''' <summary>
    ''' Builds a declaration with ISO-8859-1 encoding and standalone "no", then a Config root
    ''' holding an empty Forms element, and saves at once; any exception is swallowed, so the
    ''' constructor returns with whatever doc holds at that point.
    ''' </summary>
    Private Sub CreateXML()
        Try
            doc = New XmlDocument
            Dim xmldecl As XmlDeclaration
            xmldecl = doc.CreateXmlDeclaration("1.0", "ISO-8859-1", "no")
            
            Dim parentNode As XmlElement
            Dim rootElement As XmlElement = doc.CreateElement("Config")
            parentNode = doc.CreateElement("Forms")


            rootElement.AppendChild(parentNode)
            ' The declaration is appended before the root because XmlDocument only accepts a
            ' declaration as its first node.
            doc.AppendChild(xmldecl)
            doc.AppendChild(rootElement)
            doc.Save(Configfile)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Save(ByRef form As Form)


        ' "//Form" finds Form elements anywhere in the document, and the loop takes the first
        ' whose name equals form.Text, so later records with the same name are never touched;
        ' every Form element needs a name attribute or the Value lookup throws.
        Dim forms As XmlNodeList = doc.SelectNodes("//Form")
        Dim node As XmlNode = Nothing
        For i As Integer = 0 To forms.Count - 1

            If forms(i).Attributes("name").Value = form.Text Then
                node = forms(i)
                Exit For
            End If
        Next
        If node Is Nothing Then

            ' A new record gets its five attributes in the order name, left, top, width, height.
            node = doc.CreateElement("Form")

            Dim nmAttrib As XmlAttribute = doc.CreateAttribute("name")
            Dim lAttrib As XmlAttribute = doc.CreateAttribute("left")
            Dim tAttrib As XmlAttribute = doc.CreateAttribute("top")
            Dim wAttrib As XmlAttribute = doc.CreateAttribute("width")
            Dim hAttrib As XmlAttribute = doc.CreateAttribute("height")

            nmAttrib.Value = form.Text
            ' Integers are written as plain digits, so a window at 120,80 sized 640 by 480 is
            ' stored as left="120" top="80" width="640" height="480".
            lAttrib.Value = form.Left.ToString
            tAttrib.Value = form.Top.ToString
            wAttrib.Value = form.Width.ToString
            hAttrib.Value = form.Height.ToString

            node.Attributes.Append(nmAttrib)
            node.Attributes.Append(lAttrib)
            node.Attributes.Append(tAttrib)
            node.Attributes.Append(wAttrib)
            node.Attributes.Append(hAttrib)

            Dim parent As XmlNode = doc.SelectSingleNode("//Forms")
            parent.AppendChild(node)
        Else
            ' A record made by SaveFontColorMy has no position attributes yet.
            For Each a As String In {"left", "top", "width", "height"}
                If node.Attributes(a) Is Nothing Then node.Attributes.Append(doc.CreateAttribute(a))
            Next
            ' The loop above guarantees all four attributes exist, so these writes by name always
            ' find an attribute.
            node.Attributes("left").Value = form.Left.ToString
            node.Attributes("top").Value = form.Top.ToString
            node.Attributes("width").Value = form.Width.ToString
            node.Attributes("height").Value = form.Height.ToString
        End If

        doc.Save(Configfile)

    End Sub
    ''' <summary>
    ''' Uses the same first-match lookup on form.Text as Save and only reads; nothing is written
    ''' back.
    ''' </summary>
    Public Sub Load(ByRef form As Form)
        Dim forms As XmlNodeList = doc.SelectNodes("//Form")
        Dim node As XmlNode = Nothing
        For i As Integer = 0 To forms.Count - 1
            If forms(i).Attributes("name").Value = form.Text Then
                node = forms(i)
                Exit For
            End If
        Next

        ' A record without a stored position, made by SaveFontColorMy or chksave, leaves the
        ' window where it is.
        If node IsNot Nothing AndAlso node.Attributes("left") IsNot Nothing AndAlso node.Attributes("left").Value <> "" Then
            ' Only left is checked for a value, so top, width and height must also hold integers
            ' that Convert.ToInt32 accepts; each assignment moves or resizes the window
            ' separately.
            form.Left = Convert.ToInt32(node.Attributes("left").Value)
            form.Top = Convert.ToInt32(node.Attributes("top").Value)
            form.Width = Convert.ToInt32(node.Attributes("width").Value)
            form.Height = Convert.ToInt32(node.Attributes("height").Value)
        End If

    End Sub
    ''' <summary>
    ''' Stores the string s as the HiddenCols attribute of the record named FrmName, creating the
    ''' record if no name matches.
    ''' </summary>
    Public Sub chksave(ByVal s As String, ByVal FrmName As String)

        Dim forms As XmlNodeList = doc.SelectNodes("//Form")
        Dim node As XmlNode = Nothing
        For i As Integer = 0 To forms.Count - 1

            If forms(i).Attributes("name").Value = FrmName Then
                node = forms(i)
                Exit For
            End If
        Next
        If node Is Nothing Then

            node = doc.CreateElement("Form")

            Dim nmAttrib As XmlAttribute = doc.CreateAttribute("name")
            nmAttrib.Value = FrmName
            Dim lAttrib As XmlAttribute = doc.CreateAttribute("HiddenCols")
            lAttrib.Value = s
            node.Attributes.Append(nmAttrib)
            ' These empty position attributes give the record the full set that Save's update
            ' branch writes by name. Load passes over these empty values until Save has filled
            ' them.
            node.Attributes.Append(doc.CreateAttribute("left"))
            node.Attributes.Append(doc.CreateAttribute("top"))
            node.Attributes.Append(doc.CreateAttribute("width"))
            node.Attributes.Append(doc.CreateAttribute("height"))
            ' HiddenCols is appended after the four empty position attributes; nothing in this
            ' class reads it back.
            node.Attributes.Append(lAttrib)


            Dim parent As XmlNode = doc.SelectSingleNode("//Forms")
            parent.AppendChild(node)
        Else
            ' An existing record, such as one made by Save or SaveFontColorMy, keeps its other
            ' attributes; only HiddenCols is set or added.
            If node.Attributes("HiddenCols") IsNot Nothing Then
                node.Attributes("HiddenCols").Value = s
            Else
                Dim lAttrib As XmlAttribute = doc.CreateAttribute("HiddenCols")
                lAttrib.Value = s
                node.Attributes.Append(lAttrib)
            End If
        End If
        doc.Save(Configfile)
    End Sub
    ''' <summary>
    ''' Writes the shared style to a single PriceWatch element, found anywhere by "//PriceWatch" and
    ''' created under Config when absent.
    ''' </summary>
    Public Sub SaveFontColor(ByVal bgcolor As Color, ByVal forecolor As Color, ByVal up As Color, ByVal down As Color, ByVal font As String, ByVal size As Double, ByVal style As String)
        Dim node As XmlNode = doc.SelectSingleNode("//PriceWatch")
        If node Is Nothing Then

            node = doc.CreateElement("PriceWatch")

            Dim bgAttr As XmlAttribute = doc.CreateAttribute("bgcolor")
            Dim forcolor As XmlAttribute = doc.CreateAttribute("color")
            Dim upAttr As XmlAttribute = doc.CreateAttribute("up")
            Dim downAttr As XmlAttribute = doc.CreateAttribute("down")
            Dim fncAttr As XmlAttribute = doc.CreateAttribute("font")
            Dim fcsAttr As XmlAttribute = doc.CreateAttribute("size")
            Dim fstAttr As XmlAttribute = doc.CreateAttribute("style")

            ' ColorTranslator.ToHtml gives a known colour's name, such as "Red", and other colours
            ' as "#RRGGBB", so alpha is dropped.
            bgAttr.Value = ColorTranslator.ToHtml(bgcolor)
            forcolor.Value = ColorTranslator.ToHtml(forecolor)
            upAttr.Value = ColorTranslator.ToHtml(up)
            downAttr.Value = ColorTranslator.ToHtml(down)
            fncAttr.Value = font
            ' size.ToString follows the current culture, so 9.75 may be written as "9,75";
            ' LoadSetting and LoadFontColorMy parse it back with Single.Parse under the culture
            ' current at that time.
            fcsAttr.Value = size.ToString
            fstAttr.Value = style

            node.Attributes.Append(bgAttr)
            node.Attributes.Append(forcolor)
            node.Attributes.Append(upAttr)
            node.Attributes.Append(downAttr)
            node.Attributes.Append(fncAttr)
            node.Attributes.Append(fcsAttr)
            node.Attributes.Append(fstAttr)

            Dim parent As XmlNode = doc.SelectSingleNode("//Config")
            parent.AppendChild(node)
        Else
            ' The update branch writes all seven attributes by name, which holds for a PriceWatch
            ' element created by the branch above.
            node.Attributes("bgcolor").Value = ColorTranslator.ToHtml(bgcolor)
            node.Attributes("color").Value = ColorTranslator.ToHtml(forecolor)
            node.Attributes("up").Value = ColorTranslator.ToHtml(up)
            node.Attributes("down").Value = ColorTranslator.ToHtml(down)
            node.Attributes("font").Value = font
            node.Attributes("size").Value = size.ToString
            node.Attributes("style").Value = style

        End If
        doc.Save(Configfile)
    End Sub
    ''' <summary>
    ''' Per-window version of SaveFontColor; the record lives under Forms next to the position and
    ''' HiddenCols data of the same name.
    ''' </summary>
    Public Sub SaveFontColorMy(ByVal FrmName As String, ByVal bgcolor As Color, ByVal forecolor As Color, ByVal up As Color, ByVal down As Color, ByVal font As String, ByVal size As Double, ByVal style As String)
        Dim forms As XmlNodeList = doc.SelectNodes("//Form")
        Dim node As XmlNode = Nothing
        For i As Integer = 0 To forms.Count - 1

            If forms(i).Attributes("name").Value = FrmName Then
                node = forms(i)
                Exit For
            End If
        Next
        If node Is Nothing Then

            ' A record created here gets no position attributes, which is why Save adds them and
            ' Load checks for left.
            node = doc.CreateElement("Form")
            Dim nmAttrib As XmlAttribute = doc.CreateAttribute("name")

            Dim bgAttr As XmlAttribute = doc.CreateAttribute("bgcolor")
            Dim forcolor As XmlAttribute = doc.CreateAttribute("color")
            Dim upAttr As XmlAttribute = doc.CreateAttribute("up")
            Dim downAttr As XmlAttribute = doc.CreateAttribute("down")
            Dim fncAttr As XmlAttribute = doc.CreateAttribute("font")
            Dim fcsAttr As XmlAttribute = doc.CreateAttribute("size")
            Dim fstAttr As XmlAttribute = doc.CreateAttribute("style")

            nmAttrib.Value = FrmName
            bgAttr.Value = ColorTranslator.ToHtml(bgcolor)
            forcolor.Value = ColorTranslator.ToHtml(forecolor)
            upAttr.Value = ColorTranslator.ToHtml(up)
            downAttr.Value = ColorTranslator.ToHtml(down)
            fncAttr.Value = font
            fcsAttr.Value = size.ToString
            fstAttr.Value = style
            node.Attributes.Append(nmAttrib)
            node.Attributes.Append(bgAttr)
            node.Attributes.Append(forcolor)
            node.Attributes.Append(upAttr)
            node.Attributes.Append(downAttr)
            node.Attributes.Append(fncAttr)
            node.Attributes.Append(fcsAttr)
            node.Attributes.Append(fstAttr)

            Dim parent As XmlNode = doc.SelectSingleNode("//Forms")
            parent.AppendChild(node)
        Else
            ' Each attribute is updated or appended on its own, so records first made by Save or
            ' chksave gain the seven style attributes without losing their own.
            If node.Attributes("bgcolor") IsNot Nothing Then
                node.Attributes("bgcolor").Value = ColorTranslator.ToHtml(bgcolor)
            Else
                Dim bgAttr As XmlAttribute = doc.CreateAttribute("bgcolor")
                bgAttr.Value = ColorTranslator.ToHtml(bgcolor)
                node.Attributes.Append(bgAttr)
            End If
            If node.Attributes("color") IsNot Nothing Then
                node.Attributes("color").Value = ColorTranslator.ToHtml(forecolor)
            Else
                Dim forcolor As XmlAttribute = doc.CreateAttribute("color")
                forcolor.Value = ColorTranslator.ToHtml(forecolor)
                node.Attributes.Append(forcolor)
            End If
            If node.Attributes("up") IsNot Nothing Then
                node.Attributes("up").Value = ColorTranslator.ToHtml(up)
            Else
                Dim upAttr As XmlAttribute = doc.CreateAttribute("up")
                upAttr.Value = ColorTranslator.ToHtml(up)
                node.Attributes.Append(upAttr)
            End If
            If node.Attributes("down") IsNot Nothing Then
                node.Attributes("down").Value = ColorTranslator.ToHtml(down)
            Else
                Dim downAttr As XmlAttribute = doc.CreateAttribute("down")
                downAttr.Value = ColorTranslator.ToHtml(down)
                node.Attributes.Append(downAttr)
            End If
            If node.Attributes("font") IsNot Nothing Then
                node.Attributes("font").Value = font
            Else
                Dim fncAttr As XmlAttribute = doc.CreateAttribute("font")
                fncAttr.Value = font
                node.Attributes.Append(fncAttr)
            End If
            If node.Attributes("size") IsNot Nothing Then
                node.Attributes("size").Value = size.ToString
            Else
                Dim fcsAttr As XmlAttribute = doc.CreateAttribute("size")
                fcsAttr.Value = size.ToString
                node.Attributes.Append(fcsAttr)
            End If
            If node.Attributes("style") IsNot Nothing Then
                node.Attributes("style").Value = style
            Else
                Dim fstAttr As XmlAttribute = doc.CreateAttribute("style")
                fstAttr.Value = style
                node.Attributes.Append(fstAttr)
            End If

        End If
        doc.Save(Configfile)
    End Sub
    ''' <summary>
    ''' Applies only the attributes the record has, so a record from Save or chksave leaves the grid
    ''' unchanged; up and down are not applied here and are read through GetUpDownColorsMy.
    ''' </summary>
    Public Sub LoadFontColorMy(ByVal FrmName As String, ByRef Dgv As DataGridView)
        Dim forms As XmlNodeList = doc.SelectNodes("//Form")


        For i As Integer = 0 To forms.Count - 1
            If forms(i).Attributes("name").Value = FrmName Then
                Dim node As XmlNode
                node = forms(i)
                If node.Attributes("bgcolor") IsNot Nothing Then
                    Dgv.DefaultCellStyle.BackColor = ColorTranslator.FromHtml(node.Attributes("bgcolor").Value)
                End If
                If node.Attributes("color") IsNot Nothing Then
                    Dgv.DefaultCellStyle.ForeColor = ColorTranslator.FromHtml(node.Attributes("color").Value)
                End If
                ' The font is rebuilt only when name, size and style are all present; And
                ' evaluates all three tests, which only compare against Nothing.
                If node.Attributes("font") IsNot Nothing And node.Attributes("size") IsNot Nothing And node.Attributes("style") IsNot Nothing Then
                    ' StringToStyle yields one style, so a stored combination comes back as
                    ' Regular.
                    Dim f As New Font(node.Attributes("font").Value, Single.Parse(node.Attributes("size").Value), StringToStyle(node.Attributes("style").Value))
                    Dgv.Font = f
                End If
                Exit For
            End If

        Next

    End Sub
    ''' <summary>
    ''' Shows the shared style on the given controls: the four colours as button back colours and
    ''' the font on the label; it expects all seven attributes that SaveFontColor writes.
    ''' </summary>
    Public Sub LoadSetting(ByVal up As Button, ByVal down As Button, ByVal bg As Button, ByVal fore As Button, ByVal Font As Label)
        Dim node As XmlNode = doc.SelectSingleNode("//PriceWatch")
        If node IsNot Nothing Then
            bg.BackColor = ColorTranslator.FromHtml(node.Attributes("bgcolor").Value)
            fore.BackColor = ColorTranslator.FromHtml(node.Attributes("color").Value)
            up.BackColor = ColorTranslator.FromHtml(node.Attributes("up").Value)
            down.BackColor = ColorTranslator.FromHtml(node.Attributes("down").Value)
            Dim f As New Font(node.Attributes("font").Value, Single.Parse(node.Attributes("size").Value), StringToStyle(node.Attributes("style").Value))
            Font.Font = f
        End If

    End Sub
    ''' <summary>
    ''' Case-sensitive exact match on four single style names; anything else, such as "Regular", an
    ''' empty string or "Bold, Italic", returns Regular.
    ''' </summary>
    Public Function StringToStyle(ByVal style As String) As FontStyle
        If style = "Bold" Then
            Return FontStyle.Bold
        ElseIf style = "Italic" Then
            Return FontStyle.Italic
        ElseIf style = "Strikeout" Then
            Return FontStyle.Strikeout
        ElseIf style = "Underline" Then
            Return FontStyle.Underline
        Else
            Return FontStyle.Regular
        End If
    End Function
    Public Function GetUpDownColors() As Color()
        ' Color(2) declares three elements, indexes 0 to 2; only 0 (up) and 1 (down) are set, so
        ' index 2 stays Color.Empty.
        Dim Color(2) As Color
        Dim node As XmlNode = doc.SelectSingleNode("//PriceWatch")
        If node IsNot Nothing Then
            Color(0) = ColorTranslator.FromHtml(node.Attributes("up").Value)
            Color(1) = ColorTranslator.FromHtml(node.Attributes("down").Value)
            Return Color
        End If
        ' With no PriceWatch element the defaults are Blue for up and Red for down.
        Color(0) = Drawing.Color.Blue
        Color(1) = Drawing.Color.Red
        Return Color
    End Function
    Public Function GetUpDownColorsMy(ByVal FrmName As String) As Color()
        Dim Color(2) As Color
        ' Defaults go in first and each stored attribute overrides only its own slot.
        Color(0) = Drawing.Color.Blue
        Color(1) = Drawing.Color.Red

        Dim forms As XmlNodeList = doc.SelectNodes("//Form")

        For i As Integer = 0 To forms.Count - 1
            If forms(i).Attributes("name").Value = FrmName Then
                Dim node As XmlNode
                node = forms(i)
                If node.Attributes("up") IsNot Nothing Then

                    Color(0) = ColorTranslator.FromHtml(node.Attributes("up").Value)
                End If

                ' A record with up="#008000" and no down returns the stored up colour, Red and
                ' Empty; a record with neither attribute, or no record at all, returns Blue, Red
                ' and Empty.
                If node.Attributes("down") Is Nothing Then Exit For

                Color(1) = ColorTranslator.FromHtml(node.Attributes("down").Value)
                Exit For
            End If
        Next


        Return Color

    End Function
    Public Sub boundry(ByVal Obj As Object, ByVal e As System.EventArgs)


    End Sub

End Class
