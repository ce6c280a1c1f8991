/*
 * Holds what ValidateSnapshot reports for one service whose rule action is not the default value:
 * its name, process and state from the snapshot, plus the file and signature details from its
 * SEPDataSource.
 */
using System.ServiceProcess;
using System;
using PrileRex.ExecutionProtection.SEP.Configuration;

namespace PrileRex.ExecutionProtection.SEP
{
  public sealed class ServiceValidationResult
  {
    public bool IsShared
    {
      get;
      set;
    }

    public string ServiceName
    {
      get;
      // Text properties start as empty strings rather than null.
      set;
    } = string.Empty;


    public string DisplayName
    {
      get;
      set;
    } = string.Empty;


    public uint ProcessId
    {
      get;
      set;
    }


    /// <summary>
    /// ValidateSnapshot never produces the default value here, because services with that action
    /// are not reported.
    /// </summary>
    public SEPRuleAction Action
    {
      get;
      set;
    }


    public ServiceControllerStatus State
    {
      get;
      // Stays Stopped until the snapshot's state is copied in.
      set;
    } = ServiceControllerStatus.Stopped;


    public string FileName 
    { 
      get;
      set;
    } = string.Empty;


    public long FileSize
    {
      get;
      set;
    }


    public string FileDescription
    {
      get;
      set;
    } = string.Empty;


    public DateTime LastModified
    {
      get;
      set;
    }


    public bool DigitalCertificatePresent
    {
      get;
      set;
    }


    public bool DigitalCertificateTrusted
    {
      get;
      set;
    }


    public string DigitalCertificateIssuedTo
    {
      get;
      set;
    } = string.Empty;


    public string DigitalCertificateIssuedBy
    {
      get;
      set;
    } = string.Empty;


    public string DigitalCertificateThumbprint
    {
      get;
      set;
    } = string.Empty;
  }
}
