/*
 * Defines a bit-flag set naming scan settings, so any mix of them fits in one int value.
 */
using System;

namespace SyreLix
{
  [Flags]
  public enum ScanSettingOptions
  {
    None                  =0,
    AddressStart          = 1<<0,
    AddressEnd            = 1<<1,
    BaudRate              = 1<<2,
    Parity                = 1<<3,
    DataBits              = 1<<4,
    LimitDeviceCount      = 1<<5,
    MaximumDeviceCount    = 1<<6,
    MaximumAddress        = 1<<7,
    MinimumAddress        = 1<<8,
    StopBits              = 1<<9,
	  Handshake             = 1<<10,
    Protocol              = 1<<11,
    ScanAddressRange      = 1<<12,
    ScanBaudRateOptions   = 1<<13,
    ScanParityOptions     = 1<<14,
    ScanStopBitOptions    = 1<<15,
	  ScanProtocolOptions   =	1<<16,
    Notes                 = 1<<17,
    CancellationToken     = 1<<18,
    Reset                 = 1<<19,
    /// <summary>
    /// (1&lt;&lt;20)-1 is 1048575, setting bits 0 through 19, so All covers every flag above; a new
    /// flag at bit 20 would fall outside it.
    /// </summary>
    All                   = (1<<20)-1,
  }
}
