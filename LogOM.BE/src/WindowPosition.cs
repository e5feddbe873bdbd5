/*
 * Saves and restores form placement: WindowPosition records one form's location, size and window
 * state under a ClassName key, and WindowPositions is the list that holds them. AddLocation writes
 * a form's current placement into the matching entry or appends a new one, and UpdateFormStatus
 * later reads that entry back through GetLastLocation and applies it to a form. Each operation has
 * one overload keyed by the form's type name and one keyed by a caller-given id, and an entry
 * written under one key is found only by lookups that use the same key. Every public method of the
 * list swallows its exceptions instead of passing them up.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    /// <summary>
    /// The object tha stores the last configuration used for the windows
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class WindowPosition
    {
        /// <summary>
        /// Starts as FormWindowState.Normal, the enum's zero value, until a saved state is
        /// assigned.
        /// </summary>
        private FormWindowState winState;
        private string className = string.Empty;
        private Point location = new Point(0, 0);
        private Size formSize = new Size(0, 0);
        private bool open = false;

        /// <summary>
        /// Open carries no DataMember attribute, so a data-contract serializer leaves it out; none
        /// of the list's methods set or read it.
        /// </summary>
        public bool Open
        {
            get { return open; }
            set { open = value; }
        }

        /// <summary>
        /// The last FormWindowState of the form
        /// </summary>
        [DataMember]
        public FormWindowState WinState
        {
            get { return winState; }
            set { winState = value; }
        }

        /// <summary>
        /// The size of the form
        /// </summary>
        [DataMember]
        public Size FormSize
        {
            get { return formSize; }
            set { formSize = value; }
        }

        /// <summary>
        /// the name of the class
        /// </summary>
        [DataMember]
        public string ClassName
        {
            // Lookup key: either a form type's simple Name or a caller-supplied id, compared with
            // ordinal, case-sensitive string equality.
            get { return className; }
            set { className = value; }
        }

        /// <summary>
        /// The last location of the form
        /// </summary>
        [DataMember]
        public Point Location
        {
            get { return location; }
            set { location = value; }
        }

    }

    /// <summary>
    /// The collection containing the window positions
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class WindowPositions : List<WindowPosition>
    {
        public WindowPositions()
        { }


        /// <summary>
        /// Give the last position used by the next form window
        /// </summary>
        /// <param name="theForm"></param>
        /// <returns></returns>
        public WindowPosition GetLastLocation(object theForm)
        {
            // Returns the first entry whose ClassName equals the form's type Name, which has no
            // namespace, so two form classes with the same name share one entry. The entry comes
            // back by reference, so changing it changes the stored list. With no match, a null
            // form or any other failure, a fresh entry at (0,0), size 0x0, Normal state is
            // returned instead of null, and it is not added to the list.
            try
            {
                foreach (WindowPosition pos in this)
                {
                    if (theForm.GetType().Name == pos.ClassName)
                        return pos;
                }
                return new WindowPosition();
            }
            catch
            {
                return new WindowPosition();
            }
        }

        /// <summary>
        /// Get the last location given windows name
        /// </summary>
        /// <param name="formId"></param>
        /// <returns></returns>
        public WindowPosition GetLastLocation(string formId)
        {
            // Same search keyed by an explicit id, which lets several instances of one form class
            // keep separate entries.
            try
            {
                foreach (WindowPosition pos in this)
                {
                    if (formId == pos.ClassName)
                        return pos;
                }
                return new WindowPosition();
            }
            catch
            {
                return new WindowPosition();
            }
        }

        /// <summary>
        /// Add a window location to the collection or update its position
        /// </summary>
        /// <param name="theForm"></param>
        public void AddLocation(Form theForm)
        {
            // Updates the first entry matching the type name in place and returns, otherwise
            // appends one; if the list already holds duplicates, only the first is ever updated.
            try
            {
                foreach (WindowPosition pos in this)
                {
                    if (theForm.GetType().Name == pos.ClassName)
                    {
                        pos.Location = theForm.Location;
                        pos.FormSize = theForm.Size;
                        pos.WinState = theForm.WindowState;
                        return;
                    }
                }

                WindowPosition theLoc = new WindowPosition();
                theLoc.ClassName = theForm.GetType().Name;
                theLoc.Location = theForm.Location;
                theLoc.FormSize = theForm.Size;
                theLoc.WinState = theForm.WindowState;
                this.Add(theLoc);
            }
            catch
            {}
        }

        /// <summary>
        /// Add a window location to the collection or update its position
        /// </summary>
        /// <param name="theForm"></param>
        public void AddLocation(Form theForm, string formId)
        {
            // Stores under formId instead of the type name; such entries are reached only through
            // the formId overloads of GetLastLocation and UpdateFormStatus.
            try
            {
                foreach (WindowPosition pos in this)
                {
                    if (formId == pos.ClassName)
                    {
                        pos.Location = theForm.Location;
                        pos.FormSize = theForm.Size;
                        pos.WinState = theForm.WindowState;
                        return;
                    }
                }

                WindowPosition theLoc = new WindowPosition();
                theLoc.ClassName = formId;
                theLoc.Location = theForm.Location;
                theLoc.FormSize = theForm.Size;
                theLoc.WinState = theForm.WindowState;
                this.Add(theLoc);
            }
            catch
            { }
        }

        /// <summary>
        /// Update the location and size of the given form
        /// </summary>
        /// <param name="theForm"></param>
        public void UpdateFormStatus(Form theForm)
        {
            try
            {
                // A missing entry yields the default (0,0) Normal entry, which the checks below
                // leave untouched, so a form with no saved placement keeps the position it already
                // has.
                WindowPosition pos = this.GetLastLocation(theForm);
                // A saved Maximized state is applied alone; location and size are not restored, so
                // un-maximizing returns to the normal bounds the form already had.
                if (pos.WinState == FormWindowState.Maximized)
                    theForm.WindowState = FormWindowState.Maximized;
                else
                {
                    // Placement is restored only when both X and Y are nonzero: a saved point such
                    // as (0, 120) or (300, 0) is treated like no entry.
                    if (pos.Location.X != 0)
                    {
                        if (pos.Location.Y != 0)
                        {
                            // When Functions.IsOnScreen rejects the saved point the form goes to
                            // (50, 50) in Normal state. Size is restored only for sizable border
                            // styles, so fixed-size forms keep their own size, and a saved
                            // Minimized state is reapplied as it is.
                            if (Functions.IsOnScreen(pos.Location))
                            {
                                theForm.Location = pos.Location;
                                if (theForm.FormBorderStyle == FormBorderStyle.Sizable || theForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
                                    theForm.Size = pos.FormSize;
                                theForm.WindowState = pos.WinState;
                            }
                            else
                            {
                                theForm.Location = new Point(50, 50);
                                theForm.WindowState = FormWindowState.Normal;
                            }
                        }
                    }
                }
            }
            catch
            {
                // On any failure the form goes to (50, 50) in Normal state, and a sizable form
                // takes its MinimumSize only when both dimensions are positive, so an unset
                // minimum of 0 is never applied.
                theForm.Location = new Point(50, 50);
                if (theForm.FormBorderStyle == FormBorderStyle.Sizable || theForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
                {
                    if (theForm.MinimumSize.Width > 0)
                    {
                        if (theForm.MinimumSize.Height > 0)
                            theForm.Size = theForm.MinimumSize;
                    }
                }
                theForm.WindowState = FormWindowState.Normal;
            }
        }

        /// <summary>
        /// Update the location and size of the given form
        /// </summary>
        /// <param name="theForm"></param>
        public void UpdateFormStatus(Form theForm, string formId)
        {
            try
            {
                // Identical to the type-keyed overload except that formId must match the id passed
                // to AddLocation.
                WindowPosition pos = this.GetLastLocation(formId);
                if (pos.WinState == FormWindowState.Maximized)
                    theForm.WindowState = FormWindowState.Maximized;
                else
                {
                    if (pos.Location.X != 0)
                    {
                        if (pos.Location.Y != 0)
                        {
                            if (Functions.IsOnScreen(pos.Location))
                            {
                                theForm.Location = pos.Location;
                                if (theForm.FormBorderStyle == FormBorderStyle.Sizable || theForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
                                    theForm.Size = pos.FormSize;
                                theForm.WindowState = pos.WinState;
                            }
                            else
                            {
                                theForm.Location = new Point(50, 50);
                                theForm.WindowState = FormWindowState.Normal;
                            }
                        }
                    }
                }
            }
            catch
            {
                theForm.Location = new Point(50, 50);
                if (theForm.FormBorderStyle == FormBorderStyle.Sizable || theForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
                {
                    if (theForm.MinimumSize.Width > 0)
                    {
                        if (theForm.MinimumSize.Height > 0)
                            theForm.Size = theForm.MinimumSize;
                    }
                }
                theForm.WindowState = FormWindowState.Normal;
            }
        }


    }
}
