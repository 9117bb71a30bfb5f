// Stand-in for AddrBookWab.dll (a Windows address-book host library): a native library built by
// sync.vbproj (g++) under that same name beside sync.exe, where Mono loads it. GetAddress11 hands on the contacts file named by the environment
// variable WAB_FILE (else wab.txt beside this library): a header line, then one "name,e-mail" line
// a contact, returned as CRLF lines. Flag 0 gives the length in *len, flag 1 copies the text into
// data (up to *len bytes). *ret: 0 done, 10 no contact, 2 no file.
#include <dlfcn.h>
#include <cstdlib>
#include <cstring>
#include <fstream>
#include <string>

static std::string ReadBook(bool& found, int& contacts) {
    std::string path;
    const char* env = getenv("WAB_FILE");
    if (env && *env) {
        path = env;
    } else {
        Dl_info info;
        dladdr((void*)&ReadBook, &info);
        path = info.dli_fname;
        path = path.substr(0, path.find_last_of('/') + 1) + "wab.txt";
    }
    std::ifstream in(path.c_str());
    found = in.good();
    contacts = -1;
    std::string text, line;
    while (std::getline(in, line)) {
        if (!line.empty() && line[line.size() - 1] == '\r') line.erase(line.size() - 1);
        if (line.empty()) continue;
        if (contacts >= 0) text += "\r\n";
        text += line;
        contacts++;
    }
    return text;
}

extern "C" int GetAddress11(int flag, char* data, int* len, int* ret) {
    bool found;
    int contacts;
    std::string text = ReadBook(found, contacts);
    *ret = !found ? 2 : (contacts <= 0 ? 10 : 0);
    if (*ret != 0) {
        *len = 0;
        return 0;
    }
    if (flag == 0) {
        *len = (int)text.size();
    } else {
        size_t n = text.size() < (size_t)*len ? text.size() : (size_t)*len;
        memcpy(data, text.data(), n);
    }
    return 1;
}
