' Records the screen through the Windows Media Encoder COM library, with two ways to start a
' session. The four-integer Start rewrites the template FVC.wme beside the executable into
' Temp.wme in the temp folder, putting the requested region into it, then loads that file into a
' fresh encoder and starts it. The Point overload builds the session in code instead: a
' screen-capture video source, the default audio device, a profile picked by name from the
' executable's folder, and cropping margins. Close stops whichever encoder the last Start created,
' so Start must run first.
Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports WMEncoderLib

Namespace FVC3
    Public Class CRecorder
        ''' <summary>
        ''' Replaced by a new instance on every Start without stopping the previous one; it is
        ''' Nothing until then, so Close before Start throws NullReferenceException.
        ''' </summary>
        Dim m_Encoder As WMEncoder

        Dim m_strFileName As String
        Public Property FileName() As String
            Get
                Return m_strFileName
            End Get
            Set(ByVal Value As String)
                m_strFileName = Value
            End Set
        End Property

        Public Sub Close()
            DirectCast(m_Encoder, IWMEncoder2).Stop()
        End Sub
        ''' <summary>
        ''' Copies the template element by element, rewriting only the region bounds and the output
        ''' file name. The result goes to a fixed temp path that Start then loads.
        ''' </summary>
        Private Sub SetScreen(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal strWME As String)
            Dim IsUserDataor As Boolean = False

            Dim xmlReader As New XmlTextReader(strWME)
            ' Stops the reader from fetching external resources such as DTDs while it parses the
            ' template.
            xmlReader.XmlResolver = Nothing
            Dim xmlWriter As New XmlTextWriter(IO.Path.GetTempPath() & "Temp.wme", System.Text.Encoding.UTF8)

            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.Indentation = 1
            xmlWriter.WriteStartDocument(False)

            ' Only element, end-element and CDATA nodes are copied, so text, whitespace, comments
            ' and the declaration from the template are dropped.
            Do While xmlReader.Read()
                Select Case xmlReader.NodeType
                    Case XmlNodeType.Element
                        xmlWriter.WriteStartElement(xmlReader.Name)

                        ' Empty elements produce no EndElement node, so they are closed right
                        ' after their attributes. Non-empty ones are closed when their EndElement
                        ' is read.
                        If xmlReader.IsEmptyElement = True Then
                            If xmlReader.HasAttributes Then
                                Do While xmlReader.MoveToNextAttribute()
                                    ' When the Name attribute marks a bound, its new Value is
                                    ' written and the loop exits, so the template's own Value
                                    ' attribute that follows is skipped. For example, x=100 and
                                    ' w=640 give Right=740.
                                    If xmlReader.Name = "Name" And xmlReader.Value = "Left" Then
                                        xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                        xmlWriter.WriteAttributeString("Value", x.ToString())
                                        Exit Do
                                    ElseIf xmlReader.Name = "Name" And xmlReader.Value = "Top" Then
                                        xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                        xmlWriter.WriteAttributeString("Value", y.ToString())
                                        Exit Do
                                    ElseIf xmlReader.Name = "Name" And xmlReader.Value = "Right" Then
                                        xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                        xmlWriter.WriteAttributeString("Value", (x + w).ToString())
                                        Exit Do
                                    ElseIf xmlReader.Name = "Name" And xmlReader.Value = "Bottom" Then
                                        xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                        xmlWriter.WriteAttributeString("Value", (y + h).ToString())
                                        Exit Do
                                    ElseIf xmlReader.Name = "LocalFileName" And xmlReader.Value = "c:\Temp.wmv" Then
                                        xmlWriter.WriteAttributeString(xmlReader.Name, IO.Path.GetTempPath() & "Temp.wmv")
                                    Else
                                        xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                    End If
                                Loop
                            End If

                            xmlWriter.WriteEndElement()
                        Else
                            If xmlReader.HasAttributes Then
                                Do While xmlReader.MoveToNextAttribute()
                                    xmlWriter.WriteAttributeString(xmlReader.Name, xmlReader.Value)
                                Loop
                            End If
                        End If

                        If xmlReader.Name = "UserData" Then
                            IsUserDataor = True
                        End If

                    Case XmlNodeType.Text

                    Case XmlNodeType.EndElement
                        xmlWriter.WriteEndElement()

                        If xmlReader.Name = "UserData" Then
                            IsUserDataor = False
                        End If

                    Case XmlNodeType.CDATA
                        xmlWriter.WriteCData(xmlReader.Value)
                End Select
            Loop

            xmlWriter.Close()
            xmlReader.Close()
        End Sub
        Public Sub Start(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
            m_Encoder = New WMEncoderLib.WMEncoder

            Dim strPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
            Dim strWMEFile As String = strPath & "\FVC.wme"

            ' Must run before Load, because Load reads the Temp.wme that SetScreen writes.
            SetScreen(x, y, w, h, strWMEFile)

            DirectCast(m_Encoder, IWMEncoder2).Load(IO.Path.GetTempPath() & "Temp.wme")
            DirectCast(m_Encoder, IWMEncoder2).Start()
        End Sub
        ''' <summary>
        ''' p, w and h are the capture rectangle. wScreen and hScreen are the full screen size used
        ''' to turn that rectangle into crop margins.
        ''' </summary>
        Public Sub Start(ByVal p As Point, ByVal w As Integer, ByVal h As Integer, ByVal wScreen As Integer, ByVal hScreen As Integer)
            m_Encoder = New WMEncoderLib.WMEncoder

            ''' Get the source group collection of the encoder. 
            Dim arrEncSrcGrp As WMEncoderLib.IWMEncSourceGroupCollection = DirectCast(m_Encoder, IWMEncoder2).SourceGroupCollection

            ''' <summary> 
            ''' Add the source group to the collection 
            ''' </summary> 
            Dim objEncSrcGrp1 As IWMEncSourceGroup2 = DirectCast(arrEncSrcGrp.Add("SG_1"), IWMEncSourceGroup2)

            '' Add audio and video sources. 
            Dim objEncVidSrc1 As IWMEncVideoSource2 = DirectCast(objEncSrcGrp1.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO), IWMEncVideoSource2)
            Dim objEncAudSrc1 As WMEncoderLib.IWMEncAudioSource = DirectCast(objEncSrcGrp1.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO), WMEncoderLib.IWMEncAudioSource)

            ''' <summary> 
            ''' Set input for source group. 
            ''' </summary> 
            objEncVidSrc1.SetInput("ScreenCap://ScreenCapture1", "", "")

            ' Both sources belong to group SG_1, so audio and video are encoded together.
            objEncAudSrc1.SetInput("Device://Default_Audio_Device", "", "")
            ''' <summary> 
            ''' Set basic properties for encoding session. 
            ''' </summary> 
            Dim objEncProColl As WMEncoderLib.IWMEncProfileCollection = DirectCast(m_Encoder, IWMEncoder2).ProfileCollection
            Dim strPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

            ' Refresh rescans the new directory so that Count and Item list the profiles found
            ' there.
            objEncProColl.ProfileDirectory = strPath
            objEncProColl.Refresh()
            Dim lCount As Long = objEncProColl.Count
            Dim i As Integer
            For i = 0 To CInt(lCount - 1)
                Dim objEncPro As WMEncoderLib.IWMEncProfile = objEncProColl.Item(i)
                ' The profile is matched by exact name. If no profile has that name, the group is
                ' left without an assigned profile.
                If objEncPro.Name = "Screen Video/Audio High (CBR)" Then
                    objEncSrcGrp1.Profile = objEncPro
                    Exit For
                End If
            Next

            Dim objEncDisplayInfo As WMEncoderLib.IWMEncDisplayInfo
            objEncDisplayInfo = DirectCast(m_Encoder, IWMEncoder2).DisplayInfo
            ' Clears the title, author and other metadata fields so the recording carries no
            ' display text.
            objEncDisplayInfo.Author = ""
            objEncDisplayInfo.Copyright = ""
            objEncDisplayInfo.Description = ""
            objEncDisplayInfo.Rating = ""
            objEncDisplayInfo.Title = ""
            Dim objEncAttrib As WMEncoderLib.IWMEncAttributes = DirectCast(m_Encoder, IWMEncoder2).Attributes

            Dim dbRazonWidth As Double = wScreen / objEncVidSrc1.Width
            Dim dbRazonHeight As Double = hScreen / objEncVidSrc1.Height
            ' The source is sized to the full screen and then cropped down to the requested
            ' rectangle.
            objEncVidSrc1.Height = hScreen
            objEncVidSrc1.Width = wScreen
            ' Each margin is the distance from a screen edge to the rectangle. On a 1920x1080
            ' screen with p=(100,50), w=640 and h=480, the bottom margin is 1080-50-480=550 and
            ' the right margin is 1920-100-640=1180.
            objEncVidSrc1.CroppingBottomMargin = hScreen - p.Y - h
            objEncVidSrc1.CroppingTopMargin = p.Y
            objEncVidSrc1.CroppingLeftMargin = p.X
            objEncVidSrc1.CroppingRightMargin = wScreen - p.X - w

            ' Starts with the source group, profile and crop margins set above, and without
            ' loading any .wme file.
            DirectCast(m_Encoder, IWMEncoder2).Start()
        End Sub

    End Class
End Namespace
