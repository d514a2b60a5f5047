// Stand-in for the drawing component WELRONEX.MetaDraw (outside code that can't be had):
// the event-args classes that the component's delegates (WELRONEX.MetaDraw/CMetaDrawException.cs) name.
// No caller reads their members.
using System;

namespace WELRONEX.MetaDraw
{
    public class ChangeEventArgs : EventArgs { }
    public class ExportEventArgs : EventArgs { }
    public class HitObjectEventArgs : EventArgs { }
    public class HotSpotEventArgs : EventArgs { }
}
