/*
 * Declares the event side of the control: the source dispinterface the control calls back on, one
 * parameterless delegate per event, the managed event interface that names the provider, and the
 * sink class that receives the calls. The runtime routes a subscription to the provider, and the
 * sink's public fields are where a handler and the cookie can be kept. When the control calls a
 * sink through __ISDNPhone by DispId, the matching sink method invokes the stored delegate. The 21
 * events appear in the same order in all four places, so changing one event means editing each of
 * them.
 */
using System.Runtime.InteropServices;

namespace ISDNPhoneCtlProject
{
    // Event arguments are not given by any file of the project, so every event is declared
    // without arguments, and its DispId is its place in the provider's order (1 to 21).

    /// <summary>
    /// Source dispinterface; its Guid is the IID the event provider looks up.
    /// </summary>
    [ComImport]
    [Guid("4B2AA0CF-9D96-455B-97DE-0C2F4B19E555")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __ISDNPhone
    {
        /// <summary>
        /// These DispIds are what the control sends when it fires an event. If one differs from the
        /// control's own, the callback lands on the wrong sink method or is not delivered.
        /// </summary>
        [DispId(1)]
        void IncomingCall();

        [DispId(2)]
        void IncomingCallAdditionalNumberInformation();

        [DispId(3)]
        void IncomingPhoneCall();

        [DispId(4)]
        void CallProgress();

        [DispId(5)]
        void Connected();

        [DispId(6)]
        void Disconnected();

        [DispId(7)]
        void Held();

        [DispId(8)]
        void Retrieved();

        [DispId(9)]
        void Suspended();

        [DispId(10)]
        void Resumed();

        [DispId(11)]
        void Dialtones();

        [DispId(12)]
        void UserMessage();

        [DispId(13)]
        void IncomingAudioFormat();

        [DispId(14)]
        void InformationElement();

        [DispId(15)]
        void GiveMoreData();

        [DispId(16)]
        void YouGotData();

        [DispId(17)]
        void DebuggingMessage();

        [DispId(18)]
        void FilePlaybackStarted();

        [DispId(19)]
        void FilePlaybackFinished();

        [DispId(20)]
        void FileRecordingStarted();

        /// <summary>
        /// Every method returns void and takes nothing, so the sink never hands a value back to the
        /// control.
        /// </summary>
        [DispId(21)]
        void FileRecordingStopped();
    }

    /// <summary>
    /// There is one delegate type per event, all with the same empty signature. They are still
    /// distinct types, so an instance of one cannot be stored in another event's field.
    /// </summary>
    public delegate void __ISDNPhone_IncomingCallEventHandler();
    public delegate void __ISDNPhone_IncomingCallAdditionalNumberInformationEventHandler();
    public delegate void __ISDNPhone_IncomingPhoneCallEventHandler();
    public delegate void __ISDNPhone_CallProgressEventHandler();
    public delegate void __ISDNPhone_ConnectedEventHandler();
    public delegate void __ISDNPhone_DisconnectedEventHandler();
    public delegate void __ISDNPhone_HeldEventHandler();
    public delegate void __ISDNPhone_RetrievedEventHandler();
    public delegate void __ISDNPhone_SuspendedEventHandler();
    public delegate void __ISDNPhone_ResumedEventHandler();
    public delegate void __ISDNPhone_DialtonesEventHandler();
    public delegate void __ISDNPhone_UserMessageEventHandler();
    public delegate void __ISDNPhone_IncomingAudioFormatEventHandler();
    public delegate void __ISDNPhone_InformationElementEventHandler();
    public delegate void __ISDNPhone_GiveMoreDataEventHandler();
    public delegate void __ISDNPhone_YouGotDataEventHandler();
    public delegate void __ISDNPhone_DebuggingMessageEventHandler();
    public delegate void __ISDNPhone_FilePlaybackStartedEventHandler();
    public delegate void __ISDNPhone_FilePlaybackFinishedEventHandler();
    public delegate void __ISDNPhone_FileRecordingStartedEventHandler();
    public delegate void __ISDNPhone_FileRecordingStoppedEventHandler();

    /// <summary>
    /// Managed view of the source interface; subscriptions go to __ISDNPhone_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(__ISDNPhone), typeof(__ISDNPhone_EventProvider))]
    [ComVisible(false)]
    public interface __ISDNPhone_Event
    {
        /// <summary>
        /// ComEventInterface ties these events to the __ISDNPhone source interface and to the
        /// provider type. ComVisible(false) keeps this interface out of what is exported to COM.
        /// </summary>
        event __ISDNPhone_IncomingCallEventHandler IncomingCall;
        event __ISDNPhone_IncomingCallAdditionalNumberInformationEventHandler IncomingCallAdditionalNumberInformation;
        event __ISDNPhone_IncomingPhoneCallEventHandler IncomingPhoneCall;
        event __ISDNPhone_CallProgressEventHandler CallProgress;
        event __ISDNPhone_ConnectedEventHandler Connected;
        event __ISDNPhone_DisconnectedEventHandler Disconnected;
        event __ISDNPhone_HeldEventHandler Held;
        event __ISDNPhone_RetrievedEventHandler Retrieved;
        event __ISDNPhone_SuspendedEventHandler Suspended;
        event __ISDNPhone_ResumedEventHandler Resumed;
        event __ISDNPhone_DialtonesEventHandler Dialtones;
        event __ISDNPhone_UserMessageEventHandler UserMessage;
        event __ISDNPhone_IncomingAudioFormatEventHandler IncomingAudioFormat;
        event __ISDNPhone_InformationElementEventHandler InformationElement;
        event __ISDNPhone_GiveMoreDataEventHandler GiveMoreData;
        event __ISDNPhone_YouGotDataEventHandler YouGotData;
        event __ISDNPhone_DebuggingMessageEventHandler DebuggingMessage;
        event __ISDNPhone_FilePlaybackStartedEventHandler FilePlaybackStarted;
        event __ISDNPhone_FilePlaybackFinishedEventHandler FilePlaybackFinished;
        event __ISDNPhone_FileRecordingStartedEventHandler FileRecordingStarted;
        /// <summary>
        /// This is the 21st member; the order matches the events of ISDNPhoneClass and the sink's
        /// delegate fields.
        /// </summary>
        event __ISDNPhone_FileRecordingStoppedEventHandler FileRecordingStopped;
    }

    /// <summary>
    /// Sink advised once per subscription; holds one delegate and the connection cookie.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __ISDNPhone_SinkHelper : __ISDNPhone
    {
        /// <summary>
        /// Cookie for this sink's connection to the control. It identifies that connection when it
        /// is removed, so it must stay unchanged while the sink is connected.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// One delegate field per event, public so that code outside the class, such as the
        /// provider, can set them. Any field left null turns the matching callback into a no-op.
        /// </summary>
        public __ISDNPhone_IncomingCallEventHandler m_IncomingCallDelegate;
        public __ISDNPhone_IncomingCallAdditionalNumberInformationEventHandler m_IncomingCallAdditionalNumberInformationDelegate;
        public __ISDNPhone_IncomingPhoneCallEventHandler m_IncomingPhoneCallDelegate;
        public __ISDNPhone_CallProgressEventHandler m_CallProgressDelegate;
        public __ISDNPhone_ConnectedEventHandler m_ConnectedDelegate;
        public __ISDNPhone_DisconnectedEventHandler m_DisconnectedDelegate;
        public __ISDNPhone_HeldEventHandler m_HeldDelegate;
        public __ISDNPhone_RetrievedEventHandler m_RetrievedDelegate;
        public __ISDNPhone_SuspendedEventHandler m_SuspendedDelegate;
        public __ISDNPhone_ResumedEventHandler m_ResumedDelegate;
        public __ISDNPhone_DialtonesEventHandler m_DialtonesDelegate;
        public __ISDNPhone_UserMessageEventHandler m_UserMessageDelegate;
        public __ISDNPhone_IncomingAudioFormatEventHandler m_IncomingAudioFormatDelegate;
        public __ISDNPhone_InformationElementEventHandler m_InformationElementDelegate;
        public __ISDNPhone_GiveMoreDataEventHandler m_GiveMoreDataDelegate;
        public __ISDNPhone_YouGotDataEventHandler m_YouGotDataDelegate;
        public __ISDNPhone_DebuggingMessageEventHandler m_DebuggingMessageDelegate;
        public __ISDNPhone_FilePlaybackStartedEventHandler m_FilePlaybackStartedDelegate;
        public __ISDNPhone_FilePlaybackFinishedEventHandler m_FilePlaybackFinishedDelegate;
        public __ISDNPhone_FileRecordingStartedEventHandler m_FileRecordingStartedDelegate;
        public __ISDNPhone_FileRecordingStoppedEventHandler m_FileRecordingStoppedDelegate;

        /// <summary>
        /// The control calls this through __ISDNPhone. The handler runs synchronously on the thread
        /// the callback arrives on, and any exception from the handler is not caught here.
        /// </summary>
        public void IncomingCall()
        {
            // A null field means this sink has no handler for the event, so the call returns
            // without doing anything. If several handlers were combined into the delegate, all of
            // them run in order.
            if (m_IncomingCallDelegate != null)
                m_IncomingCallDelegate();
        }

        public void IncomingCallAdditionalNumberInformation()
        {
            if (m_IncomingCallAdditionalNumberInformationDelegate != null)
                m_IncomingCallAdditionalNumberInformationDelegate();
        }

        public void IncomingPhoneCall()
        {
            if (m_IncomingPhoneCallDelegate != null)
                m_IncomingPhoneCallDelegate();
        }

        public void CallProgress()
        {
            if (m_CallProgressDelegate != null)
                m_CallProgressDelegate();
        }

        /// <summary>
        /// Every remaining event follows the same pattern: test the field, then invoke it with no
        /// arguments.
        /// </summary>
        public void Connected()
        {
            if (m_ConnectedDelegate != null)
                m_ConnectedDelegate();
        }

        public void Disconnected()
        {
            if (m_DisconnectedDelegate != null)
                m_DisconnectedDelegate();
        }

        public void Held()
        {
            if (m_HeldDelegate != null)
                m_HeldDelegate();
        }

        public void Retrieved()
        {
            if (m_RetrievedDelegate != null)
                m_RetrievedDelegate();
        }

        public void Suspended()
        {
            if (m_SuspendedDelegate != null)
                m_SuspendedDelegate();
        }

        public void Resumed()
        {
            if (m_ResumedDelegate != null)
                m_ResumedDelegate();
        }

        public void Dialtones()
        {
            if (m_DialtonesDelegate != null)
                m_DialtonesDelegate();
        }

        public void UserMessage()
        {
            if (m_UserMessageDelegate != null)
                m_UserMessageDelegate();
        }

        public void IncomingAudioFormat()
        {
            if (m_IncomingAudioFormatDelegate != null)
                m_IncomingAudioFormatDelegate();
        }

        public void InformationElement()
        {
            if (m_InformationElementDelegate != null)
                m_InformationElementDelegate();
        }

        /// <summary>
        /// GiveMoreData and YouGotData pass no buffer or count to the handler either, so the
        /// handler gets only the notification.
        /// </summary>
        public void GiveMoreData()
        {
            if (m_GiveMoreDataDelegate != null)
                m_GiveMoreDataDelegate();
        }

        public void YouGotData()
        {
            if (m_YouGotDataDelegate != null)
                m_YouGotDataDelegate();
        }

        public void DebuggingMessage()
        {
            if (m_DebuggingMessageDelegate != null)
                m_DebuggingMessageDelegate();
        }

        public void FilePlaybackStarted()
        {
            if (m_FilePlaybackStartedDelegate != null)
                m_FilePlaybackStartedDelegate();
        }

        public void FilePlaybackFinished()
        {
            if (m_FilePlaybackFinishedDelegate != null)
                m_FilePlaybackFinishedDelegate();
        }

        public void FileRecordingStarted()
        {
            if (m_FileRecordingStartedDelegate != null)
                m_FileRecordingStartedDelegate();
        }

        public void FileRecordingStopped()
        {
            // Last of the 21 methods, matching DispId 21 in __ISDNPhone. The sink implements every
            // member of that interface, as the class must in order to compile.
            if (m_FileRecordingStoppedDelegate != null)
                m_FileRecordingStoppedDelegate();
        }
    }
}
