' Replaces the author's control library (mmvLibrary), which cannot be had: the language files,
' the options file, background textures and private fonts, written from what the form's files use.

Namespace mmvLibrary.HelperClasses

    ' Language files: "[SECTION]" lines, then "key=text" lines, UTF-8.
    Public Class Resource
        Private Files As String() = {}
        Private ReadOnly Sections As New Dictionary(Of String, Dictionary(Of String, String))
        Private Current As Dictionary(Of String, String)

        Public Property DirPath As String
        Public Property ExtensionFile As String

        ' Lists the files in DirPath with ExtensionFile, sorted by name.
        Public Sub Seargh()
            Files = Directory.GetFiles(DirPath, "*" & ExtensionFile)
            Array.Sort(Files, StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Function GetAllLanguageNames() As String()
            Return Files.Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToArray()
        End Function

        ' Loads the language file of that name.
        Public WriteOnly Property LinkResourceFile As String
            Set(ByVal value As String)
                Sections.Clear()
                Current = Nothing
                For Each line As String In File.ReadAllLines(Path.Combine(DirPath, value & ExtensionFile), System.Text.Encoding.UTF8)
                    If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                        Current = New Dictionary(Of String, String)
                        Sections(line.Substring(1, line.Length - 2)) = Current
                    ElseIf Current IsNot Nothing AndAlso line.Contains("=") Then
                        Current(line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
                    End If
                Next
            End Set
        End Property

        ' Reads key in section and makes that section the current one.
        Public Function GetString(ByVal key As String, ByVal section As String) As String
            Sections.TryGetValue(section, Current)
            Return GetString(key)
        End Function

        Public Function GetString(ByVal key As String) As String
            Dim text As String = Nothing
            If Current IsNot Nothing Then Current.TryGetValue(key, text)
            Return text
        End Function
    End Class

    ' The options file: each resource is kept in folder/fileName.xml as
    ' <Resource Name="..."><namespace><element>value</element></namespace></Resource>.
    Public Class XMLResource
        Private ReadOnly Folder As String
        Private ReadOnly Loaded As New Dictionary(Of String, XDocument)
        Private ReadOnly Paths As New Dictionary(Of String, String)

        Public Sub New()
            Me.New(Application.StartupPath)
        End Sub

        Public Sub New(ByVal folder As String)
            Me.Folder = folder
        End Sub

        Public Property AutoSave As Boolean
        Public Property ActiveResourceName As String

        ' Loads the resource files found in the folder.
        Public Sub Seargh()
            For Each file As String In Directory.GetFiles(Folder, "*.xml")
                Try
                    Dim doc As XDocument = XDocument.Load(file)
                    Dim name As String = CStr(doc.Root.Attribute("Name"))
                    If doc.Root.Name = "Resource" AndAlso name IsNot Nothing Then
                        Loaded(name) = doc
                        Paths(name) = file
                    End If
                Catch ex As Xml.XmlException
                End Try
            Next
        End Sub

        ' Registers resource name in folder/fileName.xml; a loaded one is kept unless overwrite.
        Public Sub Create(ByVal name As String, ByVal fileName As String, ByVal comment As String, ByVal overwrite As Boolean)
            Paths(name) = Path.Combine(Folder, fileName & ".xml")
            If overwrite OrElse Not Loaded.ContainsKey(name) Then
                Loaded(name) = New XDocument(New XComment(comment), New XElement("Resource", New XAttribute("Name", name)))
            End If
        End Sub

        ' The stored value converted to the type of defaultValue, or defaultValue when none is stored.
        Public Function GetValue(ByVal namespaceName As String, ByVal elementName As String, ByVal defaultValue As Object) As Object
            Dim element As XElement = Loaded(ActiveResourceName).Root.Element(namespaceName)?.Element(elementName)
            If element Is Nothing Then Return defaultValue
            Try
                If TypeOf defaultValue Is Color Then
                    Dim argb As Integer
                    If Integer.TryParse(element.Value, argb) Then Return Color.FromArgb(argb)
                    Return Color.FromName(element.Value)
                End If
                Return Convert.ChangeType(element.Value, defaultValue.GetType(), CultureInfo.InvariantCulture)
            Catch ex As FormatException
                Return defaultValue
            End Try
        End Function

        ' A named colour is stored by its name, any other by its ARGB value.
        Public Sub SetValue(ByVal namespaceName As String, ByVal elementName As String, ByVal value As Object)
            Dim root As XElement = Loaded(ActiveResourceName).Root
            If root.Element(namespaceName) Is Nothing Then root.Add(New XElement(namespaceName))
            Dim text As String = Convert.ToString(value, CultureInfo.InvariantCulture)
            If TypeOf value Is Color Then
                Dim c As Color = CType(value, Color)
                text = If(c.IsNamedColor, c.Name, c.ToArgb().ToString())
            End If
            root.Element(namespaceName).SetElementValue(elementName, text)
            If AutoSave Then Save()
        End Sub

        Public Sub Save()
            Loaded(ActiveResourceName).Save(Paths(ActiveResourceName))
        End Sub
    End Class

    Public Class Helper
        ' Gives the control, as its BackgroundImage, the piece of the tiled image that lies under it
        ' in its parent.
        Public Shared Sub CalculateBackgroundTexture(ByVal control As Control, ByVal image As Image)
            Dim piece As New Bitmap(Math.Max(1, control.Width), Math.Max(1, control.Height))
            Using g As Graphics = Graphics.FromImage(piece), brush As New TextureBrush(image)
                brush.TranslateTransform(-control.Left, -control.Top)
                g.FillRectangle(brush, 0, 0, piece.Width, piece.Height)
            End Using
            control.BackgroundImage = piece
        End Sub
    End Class

    Public Class PrivateFonts
        Private ReadOnly Folder As String
        Private ReadOnly Fonts As New PrivateFontCollection

        Public Sub New(ByVal folder As String)
            Me.Folder = folder
        End Sub

        ' Loads the font files found in the folder.
        Public Sub Seargh()
            If Not Directory.Exists(Folder) Then Return
            For Each file As String In Directory.GetFiles(Folder)
                If {".ttf", ".otf"}.Contains(Path.GetExtension(file).ToLowerInvariant()) Then Fonts.AddFontFile(file)
            Next
        End Sub

        Public Function GetFontFamilyByIndex(ByVal index As Integer, Optional ByVal fallback As FontFamily = Nothing) As FontFamily
            If index < Fonts.Families.Length Then Return Fonts.Families(index)
            Return If(fallback, FontFamily.GenericSansSerif)
        End Function

        ' The style if that family has it, else the first style it has.
        Public Function CheckAndCorrectFontFamilyStyle(ByVal index As Integer, Optional ByVal style As Integer = 0) As Integer
            Dim family As FontFamily = GetFontFamilyByIndex(index)
            If family.IsStyleAvailable(CType(style, FontStyle)) Then Return style
            For s As Integer = 0 To 15
                If family.IsStyleAvailable(CType(s, FontStyle)) Then Return s
            Next
            Return style
        End Function
    End Class

End Namespace
