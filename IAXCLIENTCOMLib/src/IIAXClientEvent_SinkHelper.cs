namespace IAXCLIENTCOMLib {
    using System.Runtime.InteropServices;


    /// <summary>
    /// Event sink for the COM connection point: the native component calls these IIAXClientEvent
    /// methods, and each one forwards its arguments unchanged to the matching delegate field.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class IIAXClientEvent_SinkHelper : IIAXClientEvent {

        /// <summary>
        /// Connection-point cookie; 0 means no connection is recorded in this helper.
        /// </summary>
        public int m_dwCookie;

        public IIAXClientEvent_LevelsEventHandler m_LevelsDelegate;

        public IIAXClientEvent_MessagesEventHandler m_MessagesDelegate;

        public IIAXClientEvent_RegistrationEventHandler m_RegistrationDelegate;

        public IIAXClientEvent_TextEventHandler m_TextDelegate;

        public IIAXClientEvent_ErrorEvEventHandler m_ErrorEvDelegate;

        public IIAXClientEvent_StateEventHandler m_StateDelegate;

        public IIAXClientEvent_NetstatEventHandler m_NetstatDelegate;

        public IIAXClientEvent_DTMFEventHandler m_DTMFDelegate;

        public IIAXClientEvent_LoopstatsEventHandler m_LoopstatsDelegate;

        /// <summary>
        /// Internal, so only code in this assembly can create a sink; every delegate starts null,
        /// meaning no handler is attached.
        /// </summary>
        internal IIAXClientEvent_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_LevelsDelegate = null;
            this.m_MessagesDelegate = null;
            this.m_RegistrationDelegate = null;
            this.m_TextDelegate = null;
            this.m_ErrorEvDelegate = null;
            this.m_StateDelegate = null;
            this.m_NetstatDelegate = null;
            this.m_DTMFDelegate = null;
            this.m_LoopstatsDelegate = null;
        }

        public void Levels(int a, int b) {
            // With no handler attached the event is dropped silently instead of throwing a
            // NullReferenceException back into the native caller.
            if ((this.m_LevelsDelegate != null)) {
                m_LevelsDelegate(a, b);
            }
        }

        public void Messages(string a, int b) {
            if ((this.m_MessagesDelegate != null)) {
                m_MessagesDelegate(a, b);
            }
        }

        public void Registration(int a, int b, int c) {
            if ((this.m_RegistrationDelegate != null)) {
                m_RegistrationDelegate(a, b, c);
            }
        }

        public void Text(int a, int b, string c) {
            if ((this.m_TextDelegate != null)) {
                m_TextDelegate(a, b, c);
            }
        }

        public void ErrorEv(int a, string b) {
            if ((this.m_ErrorEvDelegate != null)) {
                m_ErrorEvDelegate(a, b);
            }
        }

        public void State(int a, int b, int c, string d, string e, string f, string g) {
            if ((this.m_StateDelegate != null)) {
                m_StateDelegate(a, b, c, d, e, f, g);
            }
        }

        /// <summary>
        /// All sixteen statistics are passed through positionally, so the delegate's parameter
        /// order must match this signature exactly.
        /// </summary>
        public void Netstat(int a, int b, int c, int d, int e, int f, int g, int h, int i, int j, int k, int l, int m, int n, int o, int p) {
            if ((this.m_NetstatDelegate != null)) {
                m_NetstatDelegate(a, b, c, d, e, f, g, h, i, j, k, l, m, n, o, p);
            }
        }

        /// <summary>
        /// The key arrives as a single byte and is passed on without conversion to a char.
        /// </summary>
        public void DTMF(int a, byte b) {
            if ((this.m_DTMFDelegate != null)) {
                m_DTMFDelegate(a, b);
            }
        }

        public void Loopstats(int a, int b, int c, int d) {
            if ((this.m_LoopstatsDelegate != null)) {
                m_LoopstatsDelegate(a, b, c, d);
            }
        }
    }
}
