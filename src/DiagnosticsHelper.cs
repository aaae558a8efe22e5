/*
 * Holds a diagnostics event record. Each DiagnosticsMessage gets a fresh GUID as its event id, and
 * Newtonsoft.Json writes its event type as the enum member's name rather than its number.
 */
using System;
using Newtonsoft.Json;

namespace Crosshair
{
    public class DiagnosticsHelper
    {
        private const string UUID_KEY = "UUID";

        public DiagnosticsHelper()
        {
        }
    }

    class DiagnosticsMessage
    {
        public string eventId;
        public string uuid;
        [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
        public DIAGNOSTIC_EVENT_TYPE eventType;
        public string content;

        public DiagnosticsMessage(string uuid, DIAGNOSTIC_EVENT_TYPE eventType, string content)
        {
            this.eventId = Guid.NewGuid().ToString();
            this.eventType = eventType;
            this.uuid = uuid;
            this.content = content;
        }
    }
}
