using GrabberInterfaces;

// Making a PluginBase calls Application.Exit (its company check), which upsets dialogs and
// message loops running at the same time on other threads.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// A scriptlet as a plug-in writes one: it derives from PluginBase, and its host hands it the
    /// network tools.
    /// </summary>
    class Scriptlet : PluginBase
    {
        public Scriptlet() : base(new InetCommunication())
        {
        }
    }

    class OcrScriptlet : PluginBase, iHasDependencies
    {
        public OcrScriptlet() : base(new InetCommunication())
        {
        }

        public ScriptletDependencies[] Dependencies
        {
            get { return new[] { ScriptletDependencies.MODI }; }
        }
    }
}
