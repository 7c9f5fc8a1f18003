/*
 * Data shapes that SignObjLC700 serializes with Json.NET, with keys taken from the DataMember
 * names: events carrying base64 ink or video text, ink points with pressure and a timestamp
 * string, and decoded points without pressure.
 */
using System;
using System.Runtime.Serialization;

namespace SelfHostComponent
{
    /// <summary>
    /// One base64 payload as returned by GetInks and GetDrawingVideoBase64Data.
    /// </summary>
    [DataContract(Name = "TelraRixEvent", Namespace = "")]
    public class TelraRixEvent
    {
        [DataMember(Name = "EventType", Order = 1)]
        public EventType type;

        [DataMember(Name = "Image", Order = 2)]
        public string base64Image;

        [DataMember(Name = "ImageLength", Order = 3)]
        public int base64ImageLength;
    }

    [DataContract(Name = "Ink", Namespace = "")]
    public class Ink
    {
        [DataMember(Name = "x", Order = 1)]
        public Int32 x;

        [DataMember(Name = "y", Order = 2)]
        public Int32 y;

        [DataMember(Name = "pressure", Order = 3)]
        public Int32 pressure;

        [DataMember(Name = "bStrokeEnd", Order = 4)]
        public Boolean bStrokeEnd;

        [DataMember(Name = "Time", Order = 5)]
        public String Time;
    }

    /// <summary>
    /// Shape used for decoded packets, which carry no pressure or time.
    /// </summary>
    [DataContract(Name = "NoPressureInk", Namespace = "")]
    public class NoPressureInk
    {
        [DataMember(Name = "x", Order = 1)]
        public Int32 x;

        [DataMember(Name = "y", Order = 2)]
        public Int32 y;

        [DataMember(Name = "bStrokeEnd", Order = 3)]
        public Boolean bStrokeEnd;
    }
}
