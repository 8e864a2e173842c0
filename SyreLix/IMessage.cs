using System.Runtime.InteropServices;

namespace SyreLix
{
    /// <summary>
    /// Defines the methods used to implement the callback methods to receive events from a QSB_* device
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IMessage
    {
        /// <summary>
        /// Called when a value in one of the device's registers changes.
        /// </summary>
        /// <param name="sender">The QSB_* device where value changed</param>
        /// <param name="args">Provided information the register and value</param>
        [DispId(1)]
        void OnRegisterValueChanged(object sender, RegisterChangeEventArgs args);

        /// <summary>
        /// Called when data is sent to the device.
        /// </summary>
        /// <param name="sender">The QSB_* device where data was sent</param>
        /// <param name="args">The data sent</param>
        [DispId(2)]
        void OnDataSent(object sender, MessageEventArgs args);

        /// <summary>
        /// Called when data is received from the device.
        /// </summary>
        /// <param name="sender">The QSB_* device where data was received</param>
        /// <param name="args">The data received</param>
        [DispId(3)]
        void OnDataReceived(object sender, MessageEventArgs args);

        /// <summary>
        /// Called when the count value from the device has been changed.
        /// </summary>
        /// <param name="sender">The QSB_* device where value changed</param>
        /// <param name="args">The value read from the device</param>
        [DispId(4)]
        void OnCountChanged(object sender, ValueChangeEventArgs args);

        /// <summary>
        /// Called when the status value from the device has changed.
        /// </summary>
        /// <param name="sender">The QSB_* device where value changed</param>
        /// <param name="args">The value read from the device</param>
        [DispId(5)]
        void OnStatusChanged(object sender, ValueChangeEventArgs args);

        /// <summary>
        /// Called when the digital input(s) value from the device has changed.
        /// </summary>
        /// <param name="sender">The QSB_* device where value changed</param>
        /// <param name="args">The value read from the device</param>
        [DispId(6)]
        void OnInputChanged(object sender, ValueChangeEventArgs args);


    }
}
