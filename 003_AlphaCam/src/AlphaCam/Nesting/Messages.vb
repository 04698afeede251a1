' Holds a fixed set of message texts for the nesting code and a small formatting helper. Each
' field is read once from the shared string table when the class is first touched, and keeps that
' value afterwards. Callers read a field directly, or pass a text plus values to Format, which
' hands them to String.Format.
Namespace AlphaCam.Nesting
''' <summary>
''' NotInheritable combined with the private constructor makes this a static holder: it cannot be
''' subclassed or instantiated, so every member is reached through the class name.
''' </summary>
Public NotInheritable Class Messages
  ''' <summary>
  ''' Private so that outside code cannot create an instance; nothing here uses instance state.
  ''' </summary>
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Shared ReadOnly fields run in declaration order inside the type initializer, on first access
  ''' to any shared member. If one table call throws, the type initializer fails, and every later
  ''' access to this class raises TypeInitializationException for the rest of the application
  ''' domain.
  ''' </summary>
  Public Shared ReadOnly Text01 As String = Global.App.Strings.StringTable.GetString239()
  Public Shared ReadOnly Text02 As String = Global.App.Strings.StringTable.GetString241()
  ''' <summary>
  ''' The Text number does not predict the accessor, so the mapping has to be read from these lines.
  ''' For example, Text03 comes from CachedString551, while Text05 through Text08 come from 632
  ''' through 635, an offset of 627.
  ''' </summary>
  Public Shared ReadOnly Text03 As String = Global.App.Strings.StringTable.CachedString551()
  Public Shared ReadOnly Text04 As String = Global.App.Strings.StringTable.GetString201()
  Public Shared ReadOnly Text05 As String = Global.App.Strings.StringTable.CachedString632()
  Public Shared ReadOnly Text06 As String = Global.App.Strings.StringTable.CachedString633()
  Public Shared ReadOnly Text07 As String = Global.App.Strings.StringTable.CachedString634()
  Public Shared ReadOnly Text08 As String = Global.App.Strings.StringTable.CachedString635()
  ''' <summary>
  ''' Text09 breaks the consecutive run by taking CachedString579. As a result, Text10 through
  ''' Text12 map to 636 through 638, an offset of 626.
  ''' </summary>
  Public Shared ReadOnly Text09 As String = Global.App.Strings.StringTable.CachedString579()
  Public Shared ReadOnly Text10 As String = Global.App.Strings.StringTable.CachedString636()
  Public Shared ReadOnly Text11 As String = Global.App.Strings.StringTable.CachedString637()
  Public Shared ReadOnly Text12 As String = Global.App.Strings.StringTable.CachedString638()
  ''' <summary>
  ''' Text13 uses a GetString accessor rather than a CachedString one. This is the last break in the
  ''' sequence.
  ''' </summary>
  Public Shared ReadOnly Text13 As String = Global.App.Strings.StringTable.GetString22()
  ''' <summary>
  ''' From here to Text74 the accessors are consecutive, so TextN comes from CachedString(N + 625).
  ''' For example, Text14 maps to 639 and Text74 maps to 699.
  ''' </summary>
  Public Shared ReadOnly Text14 As String = Global.App.Strings.StringTable.CachedString639()
  Public Shared ReadOnly Text15 As String = Global.App.Strings.StringTable.CachedString640()
  Public Shared ReadOnly Text16 As String = Global.App.Strings.StringTable.CachedString641()
  Public Shared ReadOnly Text17 As String = Global.App.Strings.StringTable.CachedString642()
  Public Shared ReadOnly Text18 As String = Global.App.Strings.StringTable.CachedString643()
  Public Shared ReadOnly Text19 As String = Global.App.Strings.StringTable.CachedString644()
  Public Shared ReadOnly Text20 As String = Global.App.Strings.StringTable.CachedString645()
  Public Shared ReadOnly Text21 As String = Global.App.Strings.StringTable.CachedString646()
  Public Shared ReadOnly Text22 As String = Global.App.Strings.StringTable.CachedString647()
  Public Shared ReadOnly Text23 As String = Global.App.Strings.StringTable.CachedString648()
  Public Shared ReadOnly Text24 As String = Global.App.Strings.StringTable.CachedString649()
  Public Shared ReadOnly Text25 As String = Global.App.Strings.StringTable.CachedString650()
  Public Shared ReadOnly Text26 As String = Global.App.Strings.StringTable.CachedString651()
  Public Shared ReadOnly Text27 As String = Global.App.Strings.StringTable.CachedString652()
  Public Shared ReadOnly Text28 As String = Global.App.Strings.StringTable.CachedString653()
  Public Shared ReadOnly Text29 As String = Global.App.Strings.StringTable.CachedString654()
  Public Shared ReadOnly Text30 As String = Global.App.Strings.StringTable.CachedString655()
  Public Shared ReadOnly Text31 As String = Global.App.Strings.StringTable.CachedString656()
  Public Shared ReadOnly Text32 As String = Global.App.Strings.StringTable.CachedString657()
  Public Shared ReadOnly Text33 As String = Global.App.Strings.StringTable.CachedString658()
  Public Shared ReadOnly Text34 As String = Global.App.Strings.StringTable.CachedString659()
  Public Shared ReadOnly Text35 As String = Global.App.Strings.StringTable.CachedString660()
  Public Shared ReadOnly Text36 As String = Global.App.Strings.StringTable.CachedString661()
  Public Shared ReadOnly Text37 As String = Global.App.Strings.StringTable.CachedString662()
  Public Shared ReadOnly Text38 As String = Global.App.Strings.StringTable.CachedString663()
  Public Shared ReadOnly Text39 As String = Global.App.Strings.StringTable.CachedString664()
  Public Shared ReadOnly Text40 As String = Global.App.Strings.StringTable.CachedString665()
  Public Shared ReadOnly Text41 As String = Global.App.Strings.StringTable.CachedString666()
  Public Shared ReadOnly Text42 As String = Global.App.Strings.StringTable.CachedString667()
  Public Shared ReadOnly Text43 As String = Global.App.Strings.StringTable.CachedString668()
  Public Shared ReadOnly Text44 As String = Global.App.Strings.StringTable.CachedString669()
  Public Shared ReadOnly Text45 As String = Global.App.Strings.StringTable.CachedString670()
  Public Shared ReadOnly Text46 As String = Global.App.Strings.StringTable.CachedString671()
  Public Shared ReadOnly Text47 As String = Global.App.Strings.StringTable.CachedString672()
  Public Shared ReadOnly Text48 As String = Global.App.Strings.StringTable.CachedString673()
  Public Shared ReadOnly Text49 As String = Global.App.Strings.StringTable.CachedString674()
  Public Shared ReadOnly Text50 As String = Global.App.Strings.StringTable.CachedString675()
  Public Shared ReadOnly Text51 As String = Global.App.Strings.StringTable.CachedString676()
  Public Shared ReadOnly Text52 As String = Global.App.Strings.StringTable.CachedString677()
  Public Shared ReadOnly Text53 As String = Global.App.Strings.StringTable.CachedString678()
  Public Shared ReadOnly Text54 As String = Global.App.Strings.StringTable.CachedString679()
  Public Shared ReadOnly Text55 As String = Global.App.Strings.StringTable.CachedString680()
  Public Shared ReadOnly Text56 As String = Global.App.Strings.StringTable.CachedString681()
  Public Shared ReadOnly Text57 As String = Global.App.Strings.StringTable.CachedString682()
  Public Shared ReadOnly Text58 As String = Global.App.Strings.StringTable.CachedString683()
  Public Shared ReadOnly Text59 As String = Global.App.Strings.StringTable.CachedString684()
  Public Shared ReadOnly Text60 As String = Global.App.Strings.StringTable.CachedString685()
  Public Shared ReadOnly Text61 As String = Global.App.Strings.StringTable.CachedString686()
  Public Shared ReadOnly Text62 As String = Global.App.Strings.StringTable.CachedString687()
  Public Shared ReadOnly Text63 As String = Global.App.Strings.StringTable.CachedString688()
  Public Shared ReadOnly Text64 As String = Global.App.Strings.StringTable.CachedString689()
  Public Shared ReadOnly Text65 As String = Global.App.Strings.StringTable.CachedString690()
  Public Shared ReadOnly Text66 As String = Global.App.Strings.StringTable.CachedString691()
  Public Shared ReadOnly Text67 As String = Global.App.Strings.StringTable.CachedString692()
  Public Shared ReadOnly Text68 As String = Global.App.Strings.StringTable.CachedString693()
  Public Shared ReadOnly Text69 As String = Global.App.Strings.StringTable.CachedString694()
  Public Shared ReadOnly Text70 As String = Global.App.Strings.StringTable.CachedString695()
  Public Shared ReadOnly Text71 As String = Global.App.Strings.StringTable.CachedString696()
  Public Shared ReadOnly Text72 As String = Global.App.Strings.StringTable.CachedString697()
  Public Shared ReadOnly Text73 As String = Global.App.Strings.StringTable.CachedString698()
  ''' <summary>
  ''' New texts should be appended after this line. Initializers run top to bottom, so a field that
  ''' reads another field must be declared after it.
  ''' </summary>
  Public Shared ReadOnly Text74 As String = Global.App.Strings.StringTable.CachedString699()

  ''' <summary>
  ''' ParamArray lets callers list values inline, as in Format("{0} of {1}", 3, 10), which returns
  ''' "3 of 10". With no values, args is an empty array, so any placeholder in the text raises
  ''' FormatException. A Nothing text raises ArgumentNullException, and a literal brace must be
  ''' written doubled, as "{{".
  ''' </summary>
  Public Shared Function Format(ByVal formatText As String, ParamArray args() As Object) As String
    ' Passing args as the whole array binds to the Object() overload, so each value fills one
    ' placeholder by position. Numbers and dates are formatted with the current culture.
    Return String.Format(formatText, args)
  End Function
End Class
End Namespace
