''' <summary>
''' Visual styles available for drawing: Outlook 2003 or Outlook 2007.
''' </summary>
public enum Renderer
    Outlook2003
    Outlook2007
End Enum
