// STAND-IN for System.Windows.Forms.AxHost, the Windows Forms host of an ActiveX control.
// There is no COM on this machine, and Mono's AxHost throws when its window is made, so
// AxDownloadX derives from this Control instead. It creates the control registered for its
// CLSID (the class of this assembly whose Guid attribute matches, as CoCreateInstance would),
// shows it as its child and connects events through the control's IConnectionPointContainer.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace DownloadXStubs
{
    public abstract class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private Control ocx;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        /// <summary>
        /// Saved state of the control; the designers assign it from their resources (null there).
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public new virtual bool Enabled
        {
            get { return base.Enabled; }
            set { base.Enabled = value; }
        }

        public void BeginInit()
        {
        }

        /// <summary>
        /// Creates the control for the CLSID, shows it filling this host, then lets the wrapper
        /// take its interfaces and connect its events.
        /// </summary>
        public void EndInit()
        {
            if (ocx != null)
                return;
            Type type = typeof(AxHost).Assembly.GetTypes().First(t => !t.IsImport && !t.IsInterface && t.GUID == clsid);
            ocx = (Control)Activator.CreateInstance(type);
            ocx.Dock = DockStyle.Fill;
            Controls.Add(ocx);
            AttachInterfaces();
            CreateSink();
        }

        public object GetOcx()
        {
            return ocx;
        }

        protected bool PropsValid()
        {
            return ocx != null;
        }

        protected virtual void AttachInterfaces()
        {
        }

        protected virtual void CreateSink()
        {
        }

        protected virtual void DetachSink()
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && ocx != null)
            {
                DetachSink();
                ocx.Dispose();
                ocx = null;
            }
            base.Dispose(disposing);
        }

        protected static Color GetColorFromOleColor(uint color)
        {
            return ColorTranslator.FromOle((int)color);
        }

        protected static uint GetOleColorFromColor(Color color)
        {
            return (uint)ColorTranslator.ToOle(color);
        }

        protected static Font GetFontFromIFont(object font)
        {
            if (font == null)
                return null;
            stdole.IFontDisp f = (stdole.IFontDisp)font;
            FontStyle style = (f.Bold ? FontStyle.Bold : 0) | (f.Italic ? FontStyle.Italic : 0)
                | (f.Underline ? FontStyle.Underline : 0) | (f.Strikethrough ? FontStyle.Strikeout : 0);
            return new Font(f.Name, (float)f.Size, style, GraphicsUnit.Point, (byte)f.Charset);
        }

        protected static object GetIFontFromFont(Font font)
        {
            return font == null ? null : new OleFont(font);
        }

        /// <summary>
        /// A font as the control takes it: the IFontDisp properties of a managed Font.
        /// </summary>
        private sealed class OleFont : stdole.IFontDisp
        {
            public OleFont(Font font)
            {
                Name = font.Name;
                Size = (decimal)font.SizeInPoints;
                Bold = font.Bold;
                Italic = font.Italic;
                Underline = font.Underline;
                Strikethrough = font.Strikeout;
                Weight = (short)(font.Bold ? 700 : 400);
                Charset = font.GdiCharSet;
            }

            public string Name { get; set; }
            public decimal Size { get; set; }
            public bool Bold { get; set; }
            public bool Italic { get; set; }
            public bool Underline { get; set; }
            public bool Strikethrough { get; set; }
            public short Weight { get; set; }
            public short Charset { get; set; }
        }

        /// <summary>
        /// Connects a sink to the source's connection point for the event interface; Disconnect
        /// ends the connection.
        /// </summary>
        public class ConnectionPointCookie
        {
            private IConnectionPoint connectionPoint;
            private int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                Guid iid = eventInterface.GUID;
                ((IConnectionPointContainer)source).FindConnectionPoint(ref iid, out connectionPoint);
                connectionPoint.Advise(sink, out cookie);
            }

            public void Disconnect()
            {
                if (connectionPoint == null)
                    return;
                connectionPoint.Unadvise(cookie);
                connectionPoint = null;
            }
        }
    }
}
