using System;
using System.Net.NetworkInformation;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
namespace CYDEVIK
{
    internal static class NIC
    {
        /// <summary>
        /// 모든 네트워크 어댑터 정보
        /// </summary>
        /// <returns></returns>
        public static NetworkInterface[] GetInterfaces()
        {
            NetworkInterface[] interfaces = NetworkInterface.GetAllNetworkInterfaces();
            if (interfaces == null) return new NetworkInterface[0];
            return interfaces;
        }

        /// <summary>
        /// 네트워크 어댑터 정보 중 연결 상태가 OperationalStatus.Up인 정보
        /// </summary>
        /// <returns></returns>
        public static NetworkInterface[] GetAvailableInterfaces()
        {
            NetworkInterface[] interfaces = NetworkInterface.GetAllNetworkInterfaces();
            if (interfaces == null) return new NetworkInterface[0];
            if (interfaces.Length == 0) return interfaces;
            return Array.FindAll
            (
                interfaces,
                i => i != null && i.OperationalStatus == OperationalStatus.Up
            ) ??
            new NetworkInterface[0];
        }

        /// <summary>
        /// 모든 네트워크 어댑터의 MAC 주소 리스트
        /// </summary>
        /// <returns></returns>
        public static string[] GetPhysicalAddress()
        {
            NetworkInterface[] interfaces = GetInterfaces();
            if (interfaces.Length == 0) return new string[0];
            return Array.ConvertAll
            (
                interfaces,
                i => i.GetPhysicalAddress().ToString()
            );
        }

        /// <summary>
        /// 연결 상태가 OperationalStatus.Up인 네트워크 어댑터의 MAC 주소 리스트
        /// </summary>
        /// <returns></returns>
        public static string[] GetAvailablePhysicalAddress()
        {
            NetworkInterface[] interfaces = GetAvailableInterfaces();
            if (interfaces.Length == 0) return new string[0];
            return Array.ConvertAll
            (
                interfaces,
                i => i.GetPhysicalAddress().ToString()
            );
        }

        /// <summary>
        /// 모든 네트워크 어댑터의 MAC 주소 중에서 첫 번째
        /// </summary>
        /// <returns></returns>
        public static string GetFirstPhysicalAddress()
        {
            string[] addresses = GetPhysicalAddress();
            if (addresses.Length == 0) return string.Empty;
            return addresses[0];
        }
    }
}
