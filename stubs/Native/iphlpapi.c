/* Stand-in for Iphlpapi's SendARP, called by CNetInfo's server check. There is no ARP here:
 * every request goes unanswered (ERROR_BAD_NET_NAME) and the MAC buffer is left as it is. */
int SendARP(int destIp, int srcIp, void *macAddr, int *phyAddrLen)
{
    (void)destIp; (void)srcIp; (void)macAddr; (void)phyAddrLen;
    return 67;
}
