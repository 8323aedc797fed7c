/*
 * Declares the 21 events of ISDNPhoneClass, one for each member of __ISDNPhone_Event, with the
 * same names, delegate types and order. None of them has a body. The extern modifier with
 * InternalCall leaves the add and remove accessors to the runtime, so this class keeps no delegate
 * field of its own. Every delegate type takes no parameters, so a handler learns only that an
 * event fired, and any state has to be read back through the _ISDNPhone methods.
 */
using System.Runtime.CompilerServices;

namespace ISDNPhoneCtlProject
{
    /// <summary>
    /// The events of __ISDNPhone_Event. Like the methods they are extern with InternalCall: the
    /// runtime hands each add and remove to __ISDNPhone_EventProvider.
    /// </summary>
    public partial class ISDNPhoneClass
    {
        /// <summary>
        /// The method target puts MethodImpl on the event's accessors rather than on the event
        /// itself. Without InternalCall, an extern accessor would have no implementation and the
        /// type would fail to load.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_IncomingCallEventHandler IncomingCall;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_IncomingCallAdditionalNumberInformationEventHandler IncomingCallAdditionalNumberInformation;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_IncomingPhoneCallEventHandler IncomingPhoneCall;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_CallProgressEventHandler CallProgress;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_ConnectedEventHandler Connected;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_DisconnectedEventHandler Disconnected;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_HeldEventHandler Held;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_RetrievedEventHandler Retrieved;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_SuspendedEventHandler Suspended;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_ResumedEventHandler Resumed;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_DialtonesEventHandler Dialtones;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_UserMessageEventHandler UserMessage;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_IncomingAudioFormatEventHandler IncomingAudioFormat;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_InformationElementEventHandler InformationElement;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_GiveMoreDataEventHandler GiveMoreData;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_YouGotDataEventHandler YouGotData;

        /// <summary>
        /// Because each event is virtual, a subclass can override it. An override replaces the
        /// runtime-supplied accessors, though, so a handler no longer reaches the provider unless
        /// the override passes it on to base.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_DebuggingMessageEventHandler DebuggingMessage;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_FilePlaybackStartedEventHandler FilePlaybackStarted;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_FilePlaybackFinishedEventHandler FilePlaybackFinished;

        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_FileRecordingStartedEventHandler FileRecordingStarted;

        /// <summary>
        /// The list ends at 21 events, matching DispIds 1 to 21 in __ISDNPhone. A new event needs a
        /// member in both interfaces and a delegate field and method in the sink.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern event __ISDNPhone_FileRecordingStoppedEventHandler FileRecordingStopped;
    }
}
