/*
 * Receives the player control's event callbacks through the event interface it implements and
 * forwards each one to the owning AxX360VideoPlayerLite by calling its matching Raise method, with
 * that owner as sender. Parameterless events send a new EventArgs, while mouse events pass button,
 * shift, x and y unchanged into a typed event object.
 */
using System;
using System.Windows.Forms;
namespace AxRaldaNia
{
    public class AxX360VideoPlayerLiteEventMulticaster : RaldaNia._DX360VideoPlayerLiteEvents
    {

        /// <summary>
        /// Set once by the constructor and never reassigned; every handler dereferences it, so it
        /// must not be null.
        /// </summary>
        private AxX360VideoPlayerLite parent;

        public AxX360VideoPlayerLiteEventMulticaster(AxX360VideoPlayerLite parent)
        {
            this.parent = parent;
        }

        public virtual void OnFinish()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFinish(parent, e);
        }

        public virtual void OnPlaying()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnPlaying(parent, e);
        }

        /// <summary>
        /// The three mouse handlers do no conversion of coordinates or button codes, so subscribers
        /// see the raw values.
        /// </summary>
        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            _DX360VideoPlayerLiteEvents_MouseUpEvent e = new _DX360VideoPlayerLiteEvents_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }

        public virtual void MouseMove(short button, short shift, int x, int y)
        {
            _DX360VideoPlayerLiteEvents_MouseMoveEvent e = new _DX360VideoPlayerLiteEvents_MouseMoveEvent(button, shift, x, y);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }

        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            _DX360VideoPlayerLiteEvents_MouseDownEvent e = new _DX360VideoPlayerLiteEvents_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }

        public virtual void DblClick()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDblClick(parent, e);
        }

        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnClickEvent(parent, e);
        }

    }
}
