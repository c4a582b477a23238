/*
 * Stand-in for wlanapi.dll, the Windows Native Wifi API, and so for the wireless adapter and its
 * driver, which this machine lacks. Mono loads it as libwlanapi.so (LD_LIBRARY_PATH=stubs/bin).
 * It exports just the functions DraviTro.NativeWifi calls, with the Windows structure layouts and
 * return codes, and does the device's work from plain text files in the folder named by STUB_DATA:
 *   wlan-interfaces.txt        one line per interface: GUID description
 *   wlan-networks.txt          one line per network in range:
 *                              interface GUID|SSID|bss type|authentication|cipher|signal quality|key
 *   wlan-connection-GUID.txt   the current connection of that interface: SSID, then profile name
 *   wlan-profile-NAME.xml      a profile kept by WlanSetProfile
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define ERROR_SUCCESS 0
#define ERROR_ACCESS_DENIED 5
#define ERROR_NOT_SUPPORTED 50
#define ERROR_INVALID_PARAMETER 87
#define ERROR_ALREADY_EXISTS 183
#define ERROR_NOT_FOUND 1168
#define ERROR_BAD_PROFILE 1206
#define ERROR_INVALID_STATE 5023

typedef uint16_t WCHAR;
typedef struct { uint32_t Data1; uint16_t Data2, Data3; uint8_t Data4[8]; } GUID;
typedef struct { uint32_t uSSIDLength; uint8_t ucSSID[32]; } DOT11_SSID;

typedef struct { GUID InterfaceGuid; WCHAR strInterfaceDescription[256]; int32_t isState; } WLAN_INTERFACE_INFO;
typedef struct { uint32_t dwNumberOfItems, dwIndex; WLAN_INTERFACE_INFO InterfaceInfo[]; } WLAN_INTERFACE_INFO_LIST;

typedef struct {
    WCHAR strProfileName[256];
    DOT11_SSID dot11Ssid;
    int32_t dot11BssType;
    uint32_t uNumberOfBssids;
    int32_t bNetworkConnectable;
    uint32_t wlanNotConnectableReason;
    uint32_t uNumberOfPhyTypes;
    int32_t dot11PhyTypes[8];
    int32_t bMorePhyTypes;
    uint32_t wlanSignalQuality;
    int32_t bSecurityEnabled;
    uint32_t dot11DefaultAuthAlgorithm;
    uint32_t dot11DefaultCipherAlgorithm;
    uint32_t dwFlags;
    uint32_t dwReserved;
} WLAN_AVAILABLE_NETWORK;
typedef struct { uint32_t dwNumberOfItems, dwIndex; WLAN_AVAILABLE_NETWORK Network[]; } WLAN_AVAILABLE_NETWORK_LIST;

typedef struct {
    DOT11_SSID dot11Ssid;
    int32_t dot11BssType;
    uint8_t dot11Bssid[6];
    int32_t dot11PhyType;
    uint32_t uDot11PhyIndex, wlanSignalQuality, ulRxRate, ulTxRate;
} WLAN_ASSOCIATION_ATTRIBUTES;
typedef struct { int32_t bSecurityEnabled, bOneXEnabled; uint32_t dot11AuthAlgorithm, dot11CipherAlgorithm; } WLAN_SECURITY_ATTRIBUTES;
typedef struct {
    int32_t isState;
    int32_t wlanConnectionMode;
    WCHAR strProfileName[256];
    WLAN_ASSOCIATION_ATTRIBUTES wlanAssociationAttributes;
    WLAN_SECURITY_ATTRIBUTES wlanSecurityAttributes;
} WLAN_CONNECTION_ATTRIBUTES;

typedef struct {
    int32_t wlanConnectionMode;
    const WCHAR *strProfile;
    DOT11_SSID *pDot11Ssid;
    void *pDesiredBssidList;
    int32_t dot11BssType;
    uint32_t dwFlags;
} WLAN_CONNECTION_PARAMETERS;

#define WLAN_INTF_OPCODE_CURRENT_CONNECTION 7
#define WLAN_AVAILABLE_NETWORK_CONNECTED 1
#define WLAN_AVAILABLE_NETWORK_HAS_PROFILE 2

typedef struct { char guid[64]; char description[256]; } Interface;
typedef struct { char guid[64]; char ssid[33]; int bss; uint32_t auth, cipher, quality; char key[128]; } Network;

static const char *names_bss[] = {"", "infrastructure", "independent", "any"};
static const char *names_auth[] = {"", "open", "shared", "WPA", "WPAPSK", "WPA-None", "WPA2", "WPA2PSK"};
static const struct { const char *name; uint32_t value; } names_cipher[] = {
    {"none", 0}, {"WEP40", 1}, {"TKIP", 2}, {"AES", 4}, {"WEP104", 5}, {"WEP", 0x101}};

static int lookup(const char **names, int count, const char *name) {
    for (int i = 1; i < count; i++) if (strcmp(names[i], name) == 0) return i;
    return 0;
}

static uint32_t lookup_cipher(const char *name) {
    for (size_t i = 0; i < sizeof names_cipher / sizeof names_cipher[0]; i++)
        if (strcmp(names_cipher[i].name, name) == 0) return names_cipher[i].value;
    return 0;
}

static void data_path(char *out, size_t size, const char *prefix, const char *name, const char *suffix) {
    const char *dir = getenv("STUB_DATA");
    snprintf(out, size, "%s/%s%s%s", dir ? dir : ".", prefix, name, suffix);
}

static void trim(char *s) {
    size_t n = strlen(s);
    while (n > 0 && (s[n - 1] == '\n' || s[n - 1] == '\r' || s[n - 1] == ' ')) s[--n] = 0;
}

static void to_wide(WCHAR *out, size_t count, const char *s) {
    size_t i = 0;
    for (; s[i] && i + 1 < count; i++) out[i] = (unsigned char)s[i];
    out[i] = 0;
}

static void from_wide(char *out, size_t size, const WCHAR *s) {
    size_t i = 0;
    for (; s && s[i] && i + 1 < size; i++) out[i] = s[i] < 128 ? (char)s[i] : '?';
    out[i] = 0;
}

static void format_guid(char *out, const GUID *g) {
    sprintf(out, "%08x-%04x-%04x-%02x%02x-%02x%02x%02x%02x%02x%02x", g->Data1, g->Data2, g->Data3,
            g->Data4[0], g->Data4[1], g->Data4[2], g->Data4[3], g->Data4[4], g->Data4[5], g->Data4[6], g->Data4[7]);
}

static int parse_guid(const char *s, GUID *g) {
    unsigned int d[11];
    if (sscanf(s, "%8x-%4x-%4x-%2x%2x-%2x%2x%2x%2x%2x%2x", &d[0], &d[1], &d[2], &d[3], &d[4], &d[5], &d[6],
               &d[7], &d[8], &d[9], &d[10]) != 11) return 0;
    g->Data1 = d[0]; g->Data2 = (uint16_t)d[1]; g->Data3 = (uint16_t)d[2];
    for (int i = 0; i < 8; i++) g->Data4[i] = (uint8_t)d[3 + i];
    return 1;
}

static int read_interfaces(Interface *out, int max) {
    char path[1024], line[512];
    int count = 0;
    data_path(path, sizeof path, "wlan-interfaces", "", ".txt");
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    while (count < max && fgets(line, sizeof line, f)) {
        trim(line);
        char *space = strchr(line, ' ');
        GUID g;
        if (!space || line[0] == '#') continue;
        *space = 0;
        if (!parse_guid(line, &g)) continue;
        format_guid(out[count].guid, &g);
        snprintf(out[count].description, sizeof out[count].description, "%s", space + 1);
        count++;
    }
    fclose(f);
    return count;
}

/* The networks in range of the interface with that GUID. */
static int read_networks(const char *guid, Network *out, int max) {
    char path[1024], line[512];
    int count = 0;
    data_path(path, sizeof path, "wlan-networks", "", ".txt");
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    while (count < max && fgets(line, sizeof line, f)) {
        char *field[7];
        int n = 0;
        GUID g;
        trim(line);
        if (line[0] == '#' || !line[0]) continue;
        for (char *p = line; n < 7; n++) {
            field[n] = p;
            p = strchr(p, '|');
            if (!p) { n++; break; }
            *p++ = 0;
        }
        if (n < 6 || !parse_guid(field[0], &g)) continue;
        Network *net = &out[count];
        format_guid(net->guid, &g);
        if (strcmp(net->guid, guid) != 0) continue;
        snprintf(net->ssid, sizeof net->ssid, "%s", field[1]);
        net->bss = lookup(names_bss, 4, field[2]);
        net->auth = (uint32_t)lookup(names_auth, 8, field[3]);
        net->cipher = lookup_cipher(field[4]);
        net->quality = (uint32_t)atoi(field[5]);
        snprintf(net->key, sizeof net->key, "%s", n > 6 ? field[6] : "");
        count++;
    }
    fclose(f);
    return count;
}

/* The interface that the caller's GUID names, as its GUID text. */
static int find_interface(const GUID *g, char *guid) {
    Interface ifs[16];
    int count = read_interfaces(ifs, 16);
    if (!g) return 0;
    format_guid(guid, g);
    for (int i = 0; i < count; i++) if (strcmp(ifs[i].guid, guid) == 0) return 1;
    return 0;
}

/* The current connection of an interface: its SSID and profile name, or 0 when it has none. */
static int read_connection(const char *guid, char *ssid, size_t ssid_size, char *profile, size_t profile_size) {
    char path[1024];
    data_path(path, sizeof path, "wlan-connection-", guid, ".txt");
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    if (!fgets(ssid, (int)ssid_size, f)) ssid[0] = 0;
    if (!fgets(profile, (int)profile_size, f)) profile[0] = 0;
    fclose(f);
    trim(ssid);
    trim(profile);
    return 1;
}

static char *read_file(const char *path) {
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long size = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *text = calloc(1, (size_t)size + 1);
    if (fread(text, 1, (size_t)size, f) != (size_t)size) text[0] = 0;
    fclose(f);
    return text;
}

/* The text of the first element <tag> found after the text "after" (or from the start). */
static int xml_value(const char *xml, const char *after, const char *tag, char *out, size_t size) {
    char open[64], close[64];
    const char *start = after ? strstr(xml, after) : xml;
    if (!start) return 0;
    snprintf(open, sizeof open, "<%s>", tag);
    snprintf(close, sizeof close, "</%s>", tag);
    const char *b = strstr(start, open), *e;
    if (!b) return 0;
    b += strlen(open);
    e = strstr(b, close);
    if (!e || (size_t)(e - b) >= size) return 0;
    memcpy(out, b, (size_t)(e - b));
    out[e - b] = 0;
    return 1;
}

static void fill_ssid(DOT11_SSID *out, const char *ssid) {
    memset(out, 0, sizeof *out);
    out->uSSIDLength = (uint32_t)strlen(ssid);
    memcpy(out->ucSSID, ssid, out->uSSIDLength);
}

uint32_t WlanOpenHandle(uint32_t dwClientVersion, void *pReserved, uint32_t *pdwNegotiatedVersion, void **phClientHandle) {
    (void)pReserved;
    if (!phClientHandle || !pdwNegotiatedVersion) return ERROR_INVALID_PARAMETER;
    *pdwNegotiatedVersion = dwClientVersion;
    *phClientHandle = malloc(1);
    return ERROR_SUCCESS;
}

uint32_t WlanCloseHandle(void *hClientHandle, void *pReserved) {
    (void)pReserved;
    if (!hClientHandle) return ERROR_INVALID_PARAMETER;
    free(hClientHandle);
    return ERROR_SUCCESS;
}

void WlanFreeMemory(void *pMemory) { free(pMemory); }

uint32_t WlanEnumInterfaces(void *hClientHandle, void *pReserved, WLAN_INTERFACE_INFO_LIST **ppInterfaceList) {
    Interface ifs[16];
    (void)pReserved;
    if (!hClientHandle || !ppInterfaceList) return ERROR_INVALID_PARAMETER;
    int count = read_interfaces(ifs, 16);
    WLAN_INTERFACE_INFO_LIST *list = calloc(1, sizeof *list + (size_t)count * sizeof(WLAN_INTERFACE_INFO));
    list->dwNumberOfItems = (uint32_t)count;
    for (int i = 0; i < count; i++) {
        char ssid[64], profile[256];
        parse_guid(ifs[i].guid, &list->InterfaceInfo[i].InterfaceGuid);
        to_wide(list->InterfaceInfo[i].strInterfaceDescription, 256, ifs[i].description);
        /* wlan_interface_state_connected = 1, wlan_interface_state_disconnected = 4 */
        list->InterfaceInfo[i].isState = read_connection(ifs[i].guid, ssid, sizeof ssid, profile, sizeof profile) ? 1 : 4;
    }
    *ppInterfaceList = list;
    return ERROR_SUCCESS;
}

uint32_t WlanGetAvailableNetworkList(void *hClientHandle, const GUID *pInterfaceGuid, uint32_t dwFlags, void *pReserved,
                                     WLAN_AVAILABLE_NETWORK_LIST **ppAvailableNetworkList) {
    char guid[64], ssid[64] = "", profile[256] = "", path[1024];
    Network nets[64];
    (void)dwFlags; (void)pReserved;
    if (!hClientHandle || !ppAvailableNetworkList || !find_interface(pInterfaceGuid, guid)) return ERROR_INVALID_PARAMETER;
    int connected = read_connection(guid, ssid, sizeof ssid, profile, sizeof profile);
    int count = read_networks(guid, nets, 64);
    WLAN_AVAILABLE_NETWORK_LIST *list = calloc(1, sizeof *list + (size_t)count * sizeof(WLAN_AVAILABLE_NETWORK));
    list->dwNumberOfItems = (uint32_t)count;
    for (int i = 0; i < count; i++) {
        WLAN_AVAILABLE_NETWORK *n = &list->Network[i];
        FILE *f;
        data_path(path, sizeof path, "wlan-profile-", nets[i].ssid, ".xml");
        if ((f = fopen(path, "r"))) {
            fclose(f);
            to_wide(n->strProfileName, 256, nets[i].ssid);
            n->dwFlags |= WLAN_AVAILABLE_NETWORK_HAS_PROFILE;
        }
        if (connected && strcmp(ssid, nets[i].ssid) == 0) n->dwFlags |= WLAN_AVAILABLE_NETWORK_CONNECTED;
        fill_ssid(&n->dot11Ssid, nets[i].ssid);
        n->dot11BssType = nets[i].bss;
        n->uNumberOfBssids = 1;
        n->bNetworkConnectable = 1;
        n->uNumberOfPhyTypes = 1;
        n->dot11PhyTypes[0] = 6; /* ERP */
        n->wlanSignalQuality = nets[i].quality;
        n->bSecurityEnabled = nets[i].auth != 1 || nets[i].cipher != 0;
        n->dot11DefaultAuthAlgorithm = nets[i].auth;
        n->dot11DefaultCipherAlgorithm = nets[i].cipher;
    }
    *ppAvailableNetworkList = list;
    return ERROR_SUCCESS;
}

uint32_t WlanQueryInterface(void *hClientHandle, const GUID *pInterfaceGuid, int32_t OpCode, void *pReserved,
                            uint32_t *pdwDataSize, void **ppData, int32_t *pWlanOpcodeValueType) {
    char guid[64], ssid[64], profile[256];
    Network nets[64];
    (void)pReserved;
    if (!hClientHandle || !pdwDataSize || !ppData || !find_interface(pInterfaceGuid, guid)) return ERROR_INVALID_PARAMETER;
    if (OpCode != WLAN_INTF_OPCODE_CURRENT_CONNECTION) return ERROR_NOT_SUPPORTED;
    if (!read_connection(guid, ssid, sizeof ssid, profile, sizeof profile)) return ERROR_INVALID_STATE;
    WLAN_CONNECTION_ATTRIBUTES *a = calloc(1, sizeof *a);
    a->isState = 1; /* wlan_interface_state_connected */
    a->wlanConnectionMode = 0; /* wlan_connection_mode_profile */
    to_wide(a->strProfileName, 256, profile);
    fill_ssid(&a->wlanAssociationAttributes.dot11Ssid, ssid);
    int count = read_networks(guid, nets, 64);
    for (int i = 0; i < count; i++) {
        if (strcmp(nets[i].ssid, ssid) != 0) continue;
        a->wlanAssociationAttributes.dot11BssType = nets[i].bss;
        a->wlanAssociationAttributes.dot11PhyType = 6;
        a->wlanAssociationAttributes.wlanSignalQuality = nets[i].quality;
        a->wlanAssociationAttributes.ulRxRate = a->wlanAssociationAttributes.ulTxRate = 54000;
        a->wlanSecurityAttributes.bSecurityEnabled = nets[i].auth != 1 || nets[i].cipher != 0;
        a->wlanSecurityAttributes.bOneXEnabled = nets[i].auth == 3 || nets[i].auth == 6;
        a->wlanSecurityAttributes.dot11AuthAlgorithm = nets[i].auth;
        a->wlanSecurityAttributes.dot11CipherAlgorithm = nets[i].cipher;
    }
    *pdwDataSize = sizeof *a;
    *ppData = a;
    if (pWlanOpcodeValueType) *pWlanOpcodeValueType = 0; /* wlan_opcode_value_type_query_only */
    return ERROR_SUCCESS;
}

uint32_t WlanSetProfile(void *hClientHandle, const GUID *pInterfaceGuid, uint32_t dwFlags, const WCHAR *strProfileXml,
                        const WCHAR *strAllUserProfileSecurity, int32_t bOverwrite, void *pReserved, uint32_t *pdwReasonCode) {
    char guid[64], name[128], path[1024];
    (void)dwFlags; (void)strAllUserProfileSecurity; (void)pReserved;
    if (!hClientHandle || !strProfileXml || !pdwReasonCode || !find_interface(pInterfaceGuid, guid)) return ERROR_INVALID_PARAMETER;
    size_t length = 0;
    while (strProfileXml[length]) length++;
    char *xml = malloc(length + 1);
    from_wide(xml, length + 1, strProfileXml);
    *pdwReasonCode = 0;
    if (!strstr(xml, "<WLANProfile") || !xml_value(xml, NULL, "name", name, sizeof name) || strchr(name, '/')) {
        *pdwReasonCode = 1; /* the profile is not valid */
        free(xml);
        return ERROR_BAD_PROFILE;
    }
    data_path(path, sizeof path, "wlan-profile-", name, ".xml");
    FILE *f = fopen(path, "r");
    if (f && !bOverwrite) {
        fclose(f);
        free(xml);
        return ERROR_ALREADY_EXISTS;
    }
    if (f) fclose(f);
    f = fopen(path, "w");
    if (!f) { free(xml); return ERROR_ACCESS_DENIED; }
    fputs(xml, f);
    fclose(f);
    free(xml);
    return ERROR_SUCCESS;
}

uint32_t WlanConnect(void *hClientHandle, const GUID *pInterfaceGuid, const WLAN_CONNECTION_PARAMETERS *pConnectionParameters, void *pReserved) {
    char guid[64], profile[256], path[1024], ssid[64], key[128] = "";
    Network nets[64];
    (void)pReserved;
    if (!hClientHandle || !pConnectionParameters || !find_interface(pInterfaceGuid, guid)) return ERROR_INVALID_PARAMETER;
    if (pConnectionParameters->wlanConnectionMode != 0 || !pConnectionParameters->strProfile) return ERROR_INVALID_PARAMETER;
    from_wide(profile, sizeof profile, pConnectionParameters->strProfile);
    data_path(path, sizeof path, "wlan-profile-", profile, ".xml");
    char *xml = strchr(profile, '/') ? NULL : read_file(path);
    if (!xml) return ERROR_NOT_FOUND;
    int valid = xml_value(xml, "<SSID", "name", ssid, sizeof ssid);
    xml_value(xml, "<sharedKey", "keyMaterial", key, sizeof key);
    free(xml);
    if (!valid) return ERROR_BAD_PROFILE;
    int count = read_networks(guid, nets, 64);
    for (int i = 0; i < count; i++) {
        if (strcmp(nets[i].ssid, ssid) != 0) continue;
        /* Open networks without a cipher and enterprise (802.1X) networks take no key. */
        int keyless = (nets[i].auth == 1 && nets[i].cipher == 0) || nets[i].auth == 3 || nets[i].auth == 6;
        if (!keyless && strcmp(key, nets[i].key) != 0) return ERROR_ACCESS_DENIED;
        data_path(path, sizeof path, "wlan-connection-", guid, ".txt");
        FILE *f = fopen(path, "w");
        if (!f) return ERROR_ACCESS_DENIED;
        fprintf(f, "%s\n%s\n", ssid, profile);
        fclose(f);
        return ERROR_SUCCESS;
    }
    return ERROR_NOT_FOUND;
}

uint32_t WlanDisconnect(void *hClientHandle, const GUID *pInterfaceGuid, void *pReserved) {
    char guid[64], path[1024];
    (void)pReserved;
    if (!hClientHandle || !find_interface(pInterfaceGuid, guid)) return ERROR_INVALID_PARAMETER;
    data_path(path, sizeof path, "wlan-connection-", guid, ".txt");
    remove(path);
    return ERROR_SUCCESS;
}
