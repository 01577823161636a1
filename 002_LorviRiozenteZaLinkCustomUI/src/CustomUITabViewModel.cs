/*
 * View model for a ribbon tab that uploads a chosen .enc custom UI file to the selected devices,
 * or switches them back to the standard UI. Both commands read the shell's current selection and
 * act only on devices whose IsCB flag is set. While they work, a status window owned by the shell
 * window is shown, and they finish with one summary message box built from lists of failed
 * devices. Constructor subscriptions keep IsValidDeviceSelected in step with the selected device
 * and rebind the minimized ribbon's content to this tab.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using Caliburn.Core.IoC;
using Caliburn.PresentationFramework.Screens;
using Caliburn.PresentationFramework.Views;
using Microsoft.Practices.Composite.Events;
using Microsoft.Practices.Unity;
using Microsoft.Win32;
using LorviRio.zenteZa.Link.Infrastructure;
using LorviRio.zenteZa.Link.Infrastructure.DeviceManagerEvents;
using LorviRio.zenteZa.Link.Infrastructure.MiscEvents;

namespace LorviRio.zenteZa.Link.CustomUI {

/// <summary>
/// Marked for registration as a singleton under ICustomUITabViewModel.
/// </summary>
[Singleton(typeof(ICustomUITabViewModel))]
public class CustomUITabViewModel
    : Screen, ICustomUITabViewModel, IRibbonTab {
    private IEventAggregator m_EventAggregator;
    private IUnityContainer m_Container;
    /// <summary>
    /// Cached at construction and used only as the owner of the status windows; the device
    /// selection is resolved again from the container on each command.
    /// </summary>
    private IShellViewModel m_ShellViewModel;

    private string m_CustomUIFilename;
    public string CustomUIFilename {
        get { return m_CustomUIFilename; }
        // A path that does not exist is ignored: the previous value stays and no change
        // notification is raised.
        set {
            if (My.MyWpfExtension.Computer.FileSystem.FileExists(value)) {
                m_CustomUIFilename = value;
                NotifyOfPropertyChange("CustomUIFilename");
            }
        }
    }
    
    private bool m_IsValidDeviceSelected;
    public bool IsValidDeviceSelected {
        get { return m_IsValidDeviceSelected; }
        set {
            m_IsValidDeviceSelected = value;
            NotifyOfPropertyChange("IsValidDeviceSelected");
        }
    }

    /// <summary>
    /// Resolves the shell once and subscribes both handlers here, so they stay active for as long
    /// as this instance lives.
    /// </summary>
    public CustomUITabViewModel(IUnityContainer container, IEventAggregator aggregator) {
        m_Container = container;
        m_EventAggregator = aggregator;
        m_ShellViewModel = m_Container.Resolve<IShellViewModel>();
        m_EventAggregator.GetEvent<MinimizedRibbonEvent>().Subscribe(MinimizeChanged);
        m_EventAggregator.GetEvent<SelectedDeviceChangedEvent>().Subscribe(OnSelectedDeviceChanged);
    }

    public void SelectCustomUIFile() {
        var ofd = new OpenFileDialog();
        // The filter has the form label|pattern, so the dialog shows ".enc" and lists only *.enc
        // files.
        ofd.Filter = ".enc|*.enc";
        ofd.Title = MyResource.CustomUI_SelectCustomUIFile;

        // ShowDialog returns a nullable bool; only an explicit true uploads, while cancelling
        // leaves the filename and the devices untouched.
        if (ofd.ShowDialog() == true) {
            CustomUIFilename = ofd.FileName;
            SendCustomUIToAllSelectedDevices();
        }
    }

    public void SendCustomUIToAllSelectedDevices() {
        var strMethodName = "CustomUITabViewModel.SendCustomUIToAllSelectedDevices: ";
        // Each element is cast to Device by the foreach below, so a selected item that is not a
        // Device throws into the catch block.
        IList<object> objTargetDevs = (IList<object>)m_Container.Resolve<IShellViewModel>().SelectedItems;
        // lstErrorDevs gathers devices whose failures are logged and reported; lstMPErrorDevs
        // gathers those returning cmrInvalidQspXmlFile, which are neither logged nor named in any
        // message.
        var lstErrorDevs = new List<Device>();
        var lstMPErrorDevs = new List<Device>();

        StatusViewModel objStatusViewModel = new StatusViewModel();
        objStatusViewModel.StatusInfo = string.Format(MyResource.CustomUI_SwitchingToUIMode, MyResource.CustomUI_CustomUI);
        StatusView objStatusView = new StatusView();
        objStatusView.DataContext = objStatusViewModel;
        objStatusView.WindowStartupLocation = WindowStartupLocation.CenterOwner;
        objStatusView.Owner = (Window)((IViewAware)m_ShellViewModel).GetView(null);
        objStatusView.Show();

        FileStream objFile = null;
        CommResults Result;
        try {
            // FileMode.Open requires the file to exist; one stream is shared by every device
            // upload.
            objFile = new FileStream(m_CustomUIFilename, FileMode.Open);
            foreach (Device CurrentDev in objTargetDevs) {
                if (CurrentDev.IsCB) {
                    // Rewinds the shared stream before each upload so every device gets the whole
                    // file; otherwise the second device would start reading where the first one
                    // ended.
                    objFile.Position = 0L;

                    Result = Commands.UploadCustomUIFile(CurrentDev, objFile);
                    if (Result != CommResults.cmrNoError) {
                        if (Result == CommResults.cmrInvalidQspXmlFile) {
                            lstMPErrorDevs.Add(CurrentDev);
                        } else {
                            WVDebug.DebugOut(WVDebug.DebugLevels.dlError, strMethodName + "Error while uploading Custom UI file to " + CurrentDev.LongDevInfo + " (Error: " + ((int)Result).ToString() + ")");
                            lstErrorDevs.Add(CurrentDev);
                        }
                    } else {
                        // The switch to the custom UI is attempted only after a successful upload,
                        // so a device whose upload failed keeps its current mode.
                        Result = Commands.ChangeCustomUIMode(CurrentDev, true);
                        if (Result != CommResults.cmrNoError) {
                            if (Result == CommResults.cmrInvalidQspXmlFile) {
                                lstMPErrorDevs.Add(CurrentDev);
                            } else {
                                WVDebug.DebugOut(WVDebug.DebugLevels.dlError, strMethodName + "Error while switching UI mode to Custom UI on " + CurrentDev.LongDevInfo + " (Error: " + ((int)Result).ToString() + ")");
                                lstErrorDevs.Add(CurrentDev);
                            }
                        }
                    }
                }
            }

            // Closing here releases the file and the status window before a message box blocks;
            // the finally block closes them again.
            objFile.Close();
            objStatusView.Close();
            objStatusViewModel = null;

            // With no errors and no invalid-file results, success is shown; with only invalid-file
            // results, nothing is shown. The all-failed test compares against every selected item,
            // including non-IsCB ones: with 3 selected, 1 skipped and 2 failing, the partial
            // message lists both failures.
            if (lstErrorDevs.Count == 0) {
                if (lstMPErrorDevs.Count == 0) {
                    WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnSelectedDevicesSuccessful, MyResource.CustomUI_CustomUI), string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_CustomUI), MessageBoxButton.OK, MessageBoxImage.Asterisk);
                }
            } else if (lstErrorDevs.Count == objTargetDevs.Count) {
                WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnAllSelectedDevicesFailed, MyResource.CustomUI_CustomUI), string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_CustomUI), MessageBoxButton.OK, MessageBoxImage.Error);
            } else {
                // Builds one "* name" line per failed device, joined by CRLF with no trailing
                // break, so devices A and B give two lines.
                string strErrorDevs = String.Empty;
                for (int i = 0; i < lstErrorDevs.Count; i++) {
                    strErrorDevs += "* " + lstErrorDevs[i].LongDevInfo;
                    if (i != lstErrorDevs.Count - 1) {
                        strErrorDevs += "\r\n";
                    }
                }

                WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnSomeSelectedDevicesFailed, MyResource.CustomUI_CustomUI) + strErrorDevs, string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_CustomUI), MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        catch (Exception ex) {
            // Any exception from the try block, not only a failure to open the file, is logged in
            // full and reported to the user as a problem opening the chosen file.
            WVDebug.DebugOut(WVDebug.DebugLevels.dlError, strMethodName + "Failed to open FileStream\r\n" + ex.ToString());
            WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_ErrorOccurredOpeningProvidedCustomUIFile, m_CustomUIFilename), MyResource.CustomUI_mb_Cap_UploadingCustomUIFailed, MessageBoxButton.OK, MessageBoxImage.Error);

        } finally {
            objStatusView.Close();
            objStatusViewModel = null;
            // Also releases the file when an upload, mode switch or device cast threw after it opened.
            objFile?.Close();
        }
    }

    /// <summary>
    /// Uses the same selection, IsCB filtering, status window and summary rules as
    /// SendCustomUIToAllSelectedDevices, but reads no file and only switches each device back to
    /// the standard UI. There is no try block, so an exception propagates to the caller.
    /// </summary>
    public void ResetToStandardUI() {
        IList<object> objTargetDevs = (IList<object>)m_Container.Resolve<IShellViewModel>().SelectedItems;
        var lstErrorDevs = new List<Device>();
        var lstMPErrorDevs = new List<Device>();

        StatusViewModel objStatusViewModel = new StatusViewModel();
        objStatusViewModel.StatusInfo = string.Format(MyResource.CustomUI_SwitchingToUIMode, MyResource.CustomUI_StandardUI);
        StatusView objStatusView = new StatusView();
        objStatusView.DataContext = objStatusViewModel;
        objStatusView.WindowStartupLocation = WindowStartupLocation.CenterOwner;
        objStatusView.Owner = (Window)((IViewAware)m_ShellViewModel).GetView(null);
        objStatusView.Show();

        CommResults Result;
        foreach (Device CurrentDev in objTargetDevs) {
            if (CurrentDev.IsCB) {
                Result = Commands.ChangeCustomUIMode(CurrentDev, false);
                if (Result != CommResults.cmrNoError) {
                    if (Result == CommResults.cmrInvalidQspXmlFile) {
                        lstMPErrorDevs.Add(CurrentDev);
                    } else {
                        WVDebug.DebugOut(WVDebug.DebugLevels.dlError, "CustomUITabViewModel.ResetToStandardUI: " + "Error while switching UI mode to Standard UI on " + CurrentDev.LongDevInfo + " (Error: " + ((int)Result).ToString() + ")");
                        lstErrorDevs.Add(CurrentDev);
                    }
                }
            }
        }

        objStatusView.Close();
        objStatusViewModel = null;

        if (lstErrorDevs.Count == 0) {
            if (lstMPErrorDevs.Count == 0) {
                WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnSelectedDevicesSuccessful, MyResource.CustomUI_StandardUI), string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_StandardUI), MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
        } else if (lstErrorDevs.Count == objTargetDevs.Count) {
            WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnAllSelectedDevicesFailed, MyResource.CustomUI_StandardUI), string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_StandardUI), MessageBoxButton.OK, MessageBoxImage.Error);
        } else {
            string strErrorDevs = String.Empty;
            for (int i = 0; i < lstErrorDevs.Count; i++) {
                strErrorDevs += "* " + lstErrorDevs[i].LongDevInfo;
                if (i != lstErrorDevs.Count - 1) {
                    strErrorDevs += "\r\n";
                }
            }

            WVMessageBoxes.MsgBox(string.Format(MyResource.CustomUI_mb_SwitchingUIModeOnSomeSelectedDevicesFailed, MyResource.CustomUI_StandardUI) + strErrorDevs, string.Format(MyResource.CustomUI_mb_Cap_SwitchToUIMode, MyResource.CustomUI_StandardUI), MessageBoxButton.OK, MessageBoxImage.Warning);
        }
    }

    /// <summary>
    /// Item2 is the ribbon whose selected tab's DataContext text must contain this DisplayName;
    /// Item1 then gets this view model as its DataContext. The condition reduces to "not minimized
    /// before the tab change, or minimized now". For example, a ribbon that was minimized before
    /// but is expanded now leaves Item1 unchanged.
    /// </summary>
    public void MinimizeChanged(MinimizedRibbonEventArgs MinimizedRibbon) {
        if (MinimizedRibbon.Item2.SelectedTabItem.DataContext.ToString().Contains(DisplayName)) {
            // some kind of hack to only display the tab content on the ribbon when the ribbon is minimized
            var shell = m_Container.Resolve<IShellViewModel>();
            if (!shell.WasRibbonMinimizedBeforeTabChanged || (shell.WasRibbonMinimizedBeforeTabChanged && MinimizedRibbon.Item2.IsMinimized)) {
                MinimizedRibbon.Item1.DataContext = this;
            }
        }
    }

    public void TabChanged(bool IsSelected, bool ShowMessages) {
    }

    private void OnSelectedDeviceChanged(Device locDev) {
        // A null device (no selection) and any device without IsCB both give false.
        IsValidDeviceSelected = locDev is not null && locDev.IsCB;
    }
}

}
