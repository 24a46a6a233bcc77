using System;
using Gssoft.Gscad.ApplicationServices.Core;
using Gssoft.Gscad.EditorInput;

namespace PL.Symeza
{
    /// <summary>
    /// Prompts on the command line of the active drawing.
    /// </summary>
    public static partial class AcadPrompts
    {
        /// <summary>
        /// Enter alone keeps defaultValue; Esc cancels the command by throwing
        /// OperationCanceledException.
        /// </summary>
        public static int GetIntegerValue(string prompt, int defaultValue)
        {
            Editor ed = Application.DocumentManager.MdiActiveDocument.Editor;
            PromptIntegerOptions opts = new PromptIntegerOptions(prompt);
            opts.DefaultValue = defaultValue;
            opts.UseDefaultValue = true;
            opts.AllowNone = true;
            PromptIntegerResult res = ed.GetInteger(opts);
            if (res.Status == PromptStatus.OK)
                return res.Value;
            if (res.Status == PromptStatus.None)
                return defaultValue;
            throw new OperationCanceledException();
        }
    }
}
