' Keeps a list of named wheel sets, each an array of clsWheel, plus a selected index that the
' name, Z-axis and rename methods all read. Sets are either built in code by the addSet overloads
' or read from a folder's wheelSet*.xml files, one set per file. saveSetsAll writes each set to
' its own numbered file: a wheelSetAllSets root holding a wheelAxisSettings element followed by
' each wheel's XML. loadWheelMode reads that same layout back.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class clsWheelSets

    ''' <summary>
    ''' List position is the set's index: selectedSet points into it, and saveSetsAll numbers the
    ''' files by it.
    ''' </summary>
    Public wheelSetList As New List(Of WheelSet)

    ''' <summary>
    ''' Starts at 0; getNextSet advances it and wraps it back to 0.
    ''' </summary>
    Public selectedSet As Integer

    Public NotInheritable Class WheelSet

        ''' <summary>
        ''' Filled from a List by ToArray, so later changes to that List do not change this array.
        ''' </summary>
        Public Wheels() As clsWheel
        Public Name As String

        ''' <summary>
        ''' Reads back one of the set's own settings that writeWheelModeXmlStuff writes.
        ''' </summary>
        Public Sub loadFromXmlNode(ByVal node As XmlNode)
            If node.Name = "setName" Then
                Name = node.InnerText
            End If
        End Sub

    End Class

    Public Sub addSet(ByVal theName As String, ByVal wheel1 As clsWheel, ByVal wheel2 As clsWheel)
        Dim newSet As New WheelSet
        With newSet
            .Wheels = New clsWheel() {wheel1, wheel2}
            .Name = theName
        End With
        wheelSetList.Add(newSet)
    End Sub

    Public Sub addSet(ByVal theName As String, ByVal wheels As List(Of clsWheel))

        Dim newSet As New WheelSet
        newSet.Wheels = wheels.ToArray
        newSet.Name = theName

        wheelSetList.Add(newSet)


    End Sub

    ''' <summary>
    ''' Moves to the next set, wrapping past the end. With three sets, index 2 goes to 0, and with
    ''' an empty list the test 1 &lt; 0 fails and the index stays 0.
    ''' </summary>
    Public Function getNextSet() As Integer
        If selectedSet + 1 < wheelSetList.Count Then
            selectedSet += 1
        Else
            selectedSet = 0
        End If

        Return selectedSet
    End Function

    Public Function getSetName() As String

        Dim setName As String = String.Empty

        Try
            ' An index at or past Count yields an empty name; a negative index makes the lookup
            ' throw, which the Catch turns into an empty name too.
            If selectedSet < wheelSetList.Count And wheelSetList.Count > 0 Then
                setName = wheelSetList(selectedSet).Name
            End If
        Catch ex As Exception

        End Try

        Return setName

    End Function

    ''' <summary>
    ''' Needs selectedSet to name an existing set with at least one wheel, since this lookup has no
    ''' Catch.
    ''' </summary>
    Public Function isZAxisUsedInSet() As Boolean

        Dim theAnswer As Boolean = False


        ' Only the first wheel is checked. Any joystick name containing Z counts, so the RZA test
        ' never changes the result.
        For Each but In wheelSetList(selectedSet).Wheels(0).theListOfButtonSpots

            If but.buttonJoystickName.Contains("RZA") Or but.buttonJoystickName.Contains("Z") Then
                theAnswer = True
            End If
        Next


        Return theAnswer
    End Function

    ''' <summary>
    ''' An out-of-range index makes the assignment throw, and the Catch leaves every name unchanged.
    ''' </summary>
    Public Sub setSetName(ByVal setName As String)
        Try
            wheelSetList(selectedSet).Name = setName
        Catch ex As Exception

        End Try

    End Sub

    Public Sub LoadSetsAndWheels(ByVal sPath As String, ByVal wheelSet As clsWheelSets)

        ' Load all the set files from folder into sets and wheel sets: saveSetsAll names them
        ' wheelSet<n>.xml, and the controller settings (joystickXml.xml) sit in the same folder

        Dim setFiles As String() = Directory.GetFiles(sPath, "wheelSet*.xml")
        ' By name, as Windows lists them: Mono lists a folder in the file system's own order.
        Array.Sort(setFiles)


        ' Each file becomes one new set, appended after any sets already in the list rather than
        ' replacing them.
        For i As Integer = 0 To setFiles.Length - 1
            Dim theSet As New WheelSet
            loadWheelMode(setFiles(i), theSet)
            wheelSetList.Add(theSet)

        Next

    End Sub

    Public Function loadWheelMode(ByVal sPath As String, ByRef theSet As WheelSet) As Boolean
        Dim theDoc As New XmlDocument
        Dim theWheelNode As XmlNode

        If Not File.Exists(sPath) Then
            MsgBox("No Settings in Resetting game")
        End If

        Dim wheels As New List(Of clsWheel)

        Using reader As New StreamReader(sPath, System.Text.Encoding.GetEncoding("shift-jis"))
            theDoc.Load(reader)
        End Using
        ' Without a wheelSetAllSets element this yields Nothing, and the set is left without wheels.
        theWheelNode = theDoc.GetElementsByTagName("wheelSetAllSets")(0)



        If theWheelNode IsNot Nothing Then


            ' A Wheels child becomes one wheel, kept in document order: its Item children load
            ' wheel spots and its ButtonSpot children load button spots. Other children are
            ' ignored.
            For Each wheelNodeChild As System.Xml.XmlNode In theWheelNode.ChildNodes
                Dim tempWheel As New clsWheel
                If wheelNodeChild.Name = "Wheels" Then

                    For Each childNode As XmlNode In wheelNodeChild.ChildNodes
                        If childNode.Name = "Item" Then
                            tempWheel.loadWheelSpotsFromXmlNode(childNode)
                        End If
                        If childNode.Name = "ButtonSpot" Then
                            tempWheel.loadButtonSpotsFromXmlNode(childNode)
                        End If

                    Next
                    wheels.Add(tempWheel)
                End If


                ' Each child is handed to loadFromXmlNode, which keeps only setName, so
                ' numberOfAxisWheels is not read back.
                If wheelNodeChild.Name = "wheelAxisSettings" Then
                    For Each childNode As XmlNode In wheelNodeChild.ChildNodes
                        theSet.loadFromXmlNode(childNode)
                    Next


                End If

            Next
        End If
        theSet.Wheels = wheels.ToArray

        Try
            ' Gives the second wheel the first wheel's button spot list. With fewer than two
            ' wheels the indexing throws, and the Catch leaves the set as loaded.
            theSet.Wheels(1).theListOfButtonSpots = theSet.Wheels(0).theListOfButtonSpots
        Catch ex As Exception

        End Try


        ' The result says only whether a wheelSetAllSets element was found. The set is still given
        ' a wheel array either way.
        If theWheelNode IsNot Nothing Then
            Return True
        Else
            Return False
        End If


    End Function

    Public Sub saveSetsAll(ByVal path As String)

        For i As Integer = 0 To wheelSetList.Count - 1 Step 1
            Dim wheelModeXMLFile As XmlTextWriter
            ' The folder path is joined as text, so it must end with a separator. Files are
            ' numbered from 0 in list order and written in UTF-16.
            wheelModeXMLFile = New XmlTextWriter(path & "wheelSet" & i & ".xml", New UnicodeEncoding)
            wheelModeXMLFile.Formatting = Formatting.Indented
            wheelModeXMLFile.Indentation = 3


            wheelModeXMLFile.WriteComment("This file Stores Wheel Info")
            wheelModeXMLFile.WriteComment("Wheel Mode index decides the order in the in game list (curently not used)")


            wheelModeXMLFile.WriteStartElement("wheelSetAllSets")
            wheelModeXMLFile.WriteAttributeString("version", "1")


            writeWheelModeXmlStuff(wheelSetList(i), wheelModeXMLFile)

            ' Wheels are written after wheelAxisSettings in array order, and loadWheelMode
            ' rebuilds them in that same order.
            For w As Integer = 0 To UBound(wheelSetList(i).Wheels) Step 1
                clsWheel.writeWheelXML(wheelSetList(i).Wheels(w), wheelModeXMLFile)

            Next
            wheelModeXMLFile.WriteEndElement()
            wheelModeXMLFile.Close()
        Next


    End Sub

    Private Sub writeWheelModeXmlStuff(ByVal theSet As WheelSet, ByRef theWriter As XmlTextWriter)

        theWriter.WriteStartElement("wheelAxisSettings")
        theWriter.WriteElementString("setName", theSet.Name)

        ' The count is the upper bound plus one, so two wheels give UBound 1 and write "2".
        theWriter.WriteElementString("numberOfAxisWheels", (UBound(theSet.Wheels) + 1).ToString)


        theWriter.WriteEndElement()

    End Sub


End Class
