// Stand-in for the Link shell's infrastructure library: the shell's contracts, events and dialogs that
// the Custom UI module uses, and devices that keep what they are sent. The shell, its real devices and
// their communication are not rebuilt.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Practices.Composite.Presentation.Events;

namespace LorviRio.zenteZa.Link.Infrastructure {

public interface IUpdateSettings {
    void UpdateSettings();
}

public interface IShellViewModel {
    IList<object> SelectedItems { get; }

    bool WasRibbonMinimizedBeforeTabChanged { get; }
}

public interface IRibbonTab {
    void TabChanged(bool IsSelected, bool ShowMessages);
}

public enum CommResults {
    cmrNoError,
    cmrInvalidQspXmlFile
}

/// <summary>
/// A device that keeps the custom UI file it was sent and the UI mode it is in.
/// </summary>
public class Device {
    public bool IsCB { get; set; }

    public string LongDevInfo { get; set; }

    public byte[] CustomUIFile { get; set; }

    public bool IsCustomUIMode { get; set; }
}

public static class Commands {
    public static CommResults UploadCustomUIFile(Device device, Stream file) {
        var content = new MemoryStream();
        file.CopyTo(content);
        device.CustomUIFile = content.ToArray();
        return CommResults.cmrNoError;
    }

    /// <summary>
    /// A device that holds no custom UI file can't switch to custom UI mode.
    /// </summary>
    public static CommResults ChangeCustomUIMode(Device device, bool customUI) {
        if (customUI && device.CustomUIFile == null) {
            return CommResults.cmrInvalidQspXmlFile;
        }
        device.IsCustomUIMode = customUI;
        return CommResults.cmrNoError;
    }
}

public static class WVDebug {
    public enum DebugLevels {
        dlError
    }

    public static void DebugOut(DebugLevels level, string message) {
        Trace.WriteLine(message, level.ToString());
    }
}

public static class WVMessageBoxes {
    public static MessageBoxResult MsgBox(string text, string caption, MessageBoxButton buttons, MessageBoxImage icon) {
        return MessageBox.Show(text, caption, buttons, icon);
    }
}

/// <summary>
/// A small window that shows its data context's StatusInfo.
/// </summary>
public class StatusView : Window {
    public StatusView() {
        var text = new TextBlock { Margin = new Thickness(20) };
        text.SetBinding(TextBlock.TextProperty, "StatusInfo");
        Content = text;
        SizeToContent = SizeToContent.WidthAndHeight;
        WindowStyle = WindowStyle.ToolWindow;
    }
}

public class StatusViewModel {
    public string StatusInfo { get; set; }
}

}

namespace LorviRio.zenteZa.Link.Infrastructure.DeviceManagerEvents {

public class SelectedDeviceChangedEvent : CompositePresentationEvent<Device> {
}

}

namespace LorviRio.zenteZa.Link.Infrastructure.MiscEvents {

public class MinimizedRibbonEvent : CompositePresentationEvent<MinimizedRibbonEventArgs> {
}

/// <summary>
/// Item1 is the element that takes the minimized ribbon's content, Item2 the ribbon.
/// </summary>
public class MinimizedRibbonEventArgs : Tuple<FrameworkElement, Fluent.RibbonTabControl> {
    public MinimizedRibbonEventArgs(FrameworkElement contentHost, Fluent.RibbonTabControl ribbon) : base(contentHost, ribbon) {
    }
}

}
