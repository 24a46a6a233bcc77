/*
 * Identifies the host application the code runs in from the current process name, and maps that
 * kind to a product name or a window icon. GetJaltazoKindFromRunningProcess is the single source
 * of the kind. Registry also relies on it for folders and registry keys, so a host not matched
 * there is treated as JaltazoKind.Common throughout.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using Jaltazo.Common.Enumerations;
using Jaltazo.Common.Properties;

namespace Jaltazo.Common
{
    public static class Util
    {
        /// <summary>
        /// Wraps the native icon handle of an embedded resource in a WPF ImageSource covering the
        /// whole icon at its own size. Browser, GstarCAD and Common fall back to the AutoCAD icon.
        /// </summary>
        public static System.Windows.Media.ImageSource GetCurrentIcon()
        {
            switch (GetJaltazoKindFromRunningProcess())
            {
                case JaltazoKind.Indexer:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.Indexer.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.Sketchup:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.Sketchup.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.Revit:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.Revit.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.ARES:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.ARES.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.FLUID:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.ARES.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.Acad:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.ACAD.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.DraftSight:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.DraftSight.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                case JaltazoKind.Corel:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.Corel.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                default:
                    return Imaging.CreateBitmapSourceFromHIcon(Resources.ACAD.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
            }
        }
        public static JaltazoKind GetJaltazoKindFromRunningProcess()
        {
            // ProcessName carries no .exe extension and is lowercased here, so matching ignores
            // case but must otherwise be exact: acad.exe gives Acad, and a renamed executable
            // gives Common. The check uses the host process, so code loaded into Revit gets Revit.
            string exec = Process.GetCurrentProcess().ProcessName.ToLower();
            if (exec == "jaltazo.indexer")
                return JaltazoKind.Indexer;
            else if (exec == "jaltazo.browser")
                return JaltazoKind.Browser;
            else if (exec == "sketchup")
                return JaltazoKind.Sketchup;
            else if (exec == "revit")
                return JaltazoKind.Revit;
            else if (exec == "aresc")
                return JaltazoKind.ARES;
            else if (exec == "fdbim")
                return JaltazoKind.FLUID;
            else if (exec == "acad")
                return JaltazoKind.Acad;
            else if (exec == "draftsight")
                return JaltazoKind.DraftSight;
            else if (exec == "corelcad")
                return JaltazoKind.Corel;
            else if (exec == "gcad")
                return JaltazoKind.GstarCAD;
            else
                return JaltazoKind.Common;
        }
        /// <summary>
        /// Returns the Const product string for the current host, the same text Registry uses as
        /// the product folder name under ProgramData and AppData. Browser, GstarCAD and Common all
        /// get an empty string.
        /// </summary>
        public static string GetProductNameFromRunningProcess()
        {
            switch (GetJaltazoKindFromRunningProcess())
            {
                case JaltazoKind.Indexer:
                    return Const.ProductIndexer;
                case JaltazoKind.Sketchup:
                    return Const.ProductSketchUp;
                case JaltazoKind.Revit:
                    return Const.ProductRevit;
                case JaltazoKind.ARES:
                    return Const.ProductARES;
                case JaltazoKind.FLUID:
                    return Const.ProductFLUID;
                case JaltazoKind.Acad:
                    return Const.ProductACAD;
                case JaltazoKind.DraftSight:
                    return Const.ProductDraftSight;
                case JaltazoKind.Corel:
                    return Const.ProductCorel;
                default:
                    return "";
            }
        }
    }
}
