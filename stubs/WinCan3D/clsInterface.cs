// Stands in for the interface class of the WinCan3D 3D pipe viewer (TORLATIX.WinCan3D.dll,
// another program that can't be had here). It is NOT the PhotoAssistant's clsInterface.
// It records what it is told (INIT with its file, REFRESH, SETPOSITION, CLOSE) and, when asked to
// (MovePosition, ChangeAngle, CloseWindow: what a user does in the viewer window), raises the
// messages the viewer sends back: POSCHANGE "{ID};mm", ANGLECHANGE "<delta deg>", CLOSED.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;

[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]

namespace TORLATIX.WinCan3D
{
    public class clsInterface
    {
        public delegate void MsgEvent(string msg, string Params);
        public event MsgEvent MsgFrom3D;

        /// <summary>The viewer created last (the one the caller's handler talks to).</summary>
        public static clsInterface Last { get; private set; }

        /// <summary>Every message received, as "MSG|params", in order.</summary>
        public readonly List<string> Received = new List<string>();

        public bool IsOpen { get; private set; }
        public string LoadedFile { get; private set; }
        public bool ViewerMode { get; private set; }
        public string Language { get; private set; }
        public bool Acceleration { get; private set; }
        public string InspectionID { get; private set; }
        public double DistM { get; private set; }

        public clsInterface()
        {
            Last = this;
        }

        public bool MsgFromWinCan(string msg, string Params)
        {
            Received.Add(msg + "|" + Params);
            string[] p = (Params ?? "").Split(';');
            switch (msg.ToUpper())
            {
                case "INIT":
                    // "file;viewerMode;language;acceleration"
                    LoadedFile = p[0];
                    ViewerMode = p.Length > 1 && bool.Parse(p[1]);
                    Language = p.Length > 2 ? p[2] : "";
                    Acceleration = p.Length > 3 && bool.Parse(p[3]);
                    IsOpen = File.Exists(LoadedFile);
                    return IsOpen;
                case "REFRESH":
                    if (!IsOpen) return false;
                    LoadedFile = p[0];
                    return File.Exists(LoadedFile);
                case "SETPOSITION":
                    // "{ID};distM", the distance written in the sender's culture
                    if (!IsOpen || p.Length < 2) return false;
                    InspectionID = p[0];
                    DistM = double.Parse(p[1], CultureInfo.CurrentCulture);
                    return true;
                case "CLOSE":
                    if (!IsOpen) return false;
                    CloseWindow();
                    return true;
            }
            return false;
        }

        /// <summary>The user moves to a point of a pipe: the viewer reports it in millimetres.</summary>
        public void MovePosition(string inspectionID, double distMm)
        {
            InspectionID = inspectionID;
            DistM = distMm / 1000;
            Raise("POSCHANGE", inspectionID + ";" + distMm.ToString(CultureInfo.CurrentCulture));
        }

        /// <summary>The user turns the bends of the shown pipe by a number of degrees.</summary>
        public void ChangeAngle(double deltaDeg)
        {
            Raise("ANGLECHANGE", deltaDeg.ToString(CultureInfo.CurrentCulture));
        }

        /// <summary>The viewer window closes (by the user or after CLOSE).</summary>
        public void CloseWindow()
        {
            IsOpen = false;
            Raise("CLOSED", "");
        }

        private void Raise(string msg, string Params)
        {
            MsgEvent h = MsgFrom3D;
            if (h != null) h(msg, Params);
        }
    }
}
