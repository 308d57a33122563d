// AldaNiaDB: the native upload-record store that AldaNiaDBWrapper.vb (002) binds to.
// The wrapper imports "AldaNiaDB.dll" by decorated C++ names; under Mono,
// RenvaTiaDesktopAlneTro.dll.config maps that dll to libaldaniadb.so and each
// decorated name to the plain extern "C" name below.
// LPWStr arguments arrive as UTF-16 (uint16_t*), LPStr as UTF-8 (char*).
// Records (one per local and remote path pair) are kept as tab-separated lines
// in FA_UPLOAD_DB.tsv inside the folder given to set_upload_db_config_dir.
#include <cinttypes>
#include <cstdint>
#include <cstdio>
#include <cstdlib>
#include <ctime>
#include <map>
#include <mutex>
#include <string>
#include <utility>
#include <sys/stat.h>

namespace {

struct Record {
    uint64_t upload_time, local_mod, local_size, remote_mod, remote_size;
};

typedef std::pair<std::string, std::string> Key;  // local path, remote path

std::mutex db_lock;
std::map<Key, Record> records;
std::string config_dir;
int log_level = 0;
char* hello = nullptr;

std::string utf8(const uint16_t* s) {
    std::string out;
    if (!s) return out;
    for (; *s; ++s) {
        uint32_t c = *s;
        if (c >= 0xD800 && c < 0xDC00 && s[1] >= 0xDC00 && s[1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[1] - 0xDC00);
            ++s;
        }
        if (c < 0x80) {
            out += (char)c;
        } else if (c < 0x800) {
            out += (char)(0xC0 | (c >> 6));
            out += (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            out += (char)(0xE0 | (c >> 12));
            out += (char)(0x80 | ((c >> 6) & 0x3F));
            out += (char)(0x80 | (c & 0x3F));
        } else {
            out += (char)(0xF0 | (c >> 18));
            out += (char)(0x80 | ((c >> 12) & 0x3F));
            out += (char)(0x80 | ((c >> 6) & 0x3F));
            out += (char)(0x80 | (c & 0x3F));
        }
    }
    return out;
}

std::string in_dir(const char* name) { return config_dir + "/" + name; }

// Modification time in nanoseconds since the epoch and size of a local file; false if it can't be read.
bool stat_file(const std::string& path, uint64_t& mod, uint64_t& size) {
    struct stat st;
    if (stat(path.c_str(), &st) != 0) return false;
    mod = (uint64_t)st.st_mtim.tv_sec * 1000000000ULL + (uint64_t)st.st_mtim.tv_nsec;
    size = (uint64_t)st.st_size;
    return true;
}

void write_records(FILE* f) {
    for (const auto& kv : records)
        fprintf(f, "%s\t%s\t%" PRIu64 "\t%" PRIu64 "\t%" PRIu64 "\t%" PRIu64 "\t%" PRIu64 "\n",
                kv.first.first.c_str(), kv.first.second.c_str(), kv.second.upload_time, kv.second.local_mod,
                kv.second.local_size, kv.second.remote_mod, kv.second.remote_size);
}

void load() {
    records.clear();
    if (config_dir.empty()) return;
    FILE* f = fopen(in_dir("FA_UPLOAD_DB.tsv").c_str(), "r");
    if (!f) return;
    std::string line;
    for (int ch; (ch = fgetc(f)) != EOF;) {
        if (ch != '\n') { line += (char)ch; continue; }
        size_t t1 = line.find('\t'), t2 = line.find('\t', t1 + 1);
        Record r;
        if (t1 != std::string::npos && t2 != std::string::npos &&
            sscanf(line.c_str() + t2 + 1, "%" SCNu64 "\t%" SCNu64 "\t%" SCNu64 "\t%" SCNu64 "\t%" SCNu64,
                   &r.upload_time, &r.local_mod, &r.local_size, &r.remote_mod, &r.remote_size) == 5)
            records[Key(line.substr(0, t1), line.substr(t1 + 1, t2 - t1 - 1))] = r;
        line.clear();
    }
    fclose(f);
}

int store() {
    if (config_dir.empty()) return 0;
    std::string path = in_dir("FA_UPLOAD_DB.tsv"), tmp = path + ".tmp";
    FILE* f = fopen(tmp.c_str(), "w");
    if (!f) return -1;
    write_records(f);
    if (fclose(f) != 0) return -1;
    return rename(tmp.c_str(), path.c_str()) == 0 ? 0 : -1;
}

}  // namespace

extern "C" {

// The wrapper's test entry: returns a string that freeHelloString releases.
char* desktopDBMain(int my_data) {
    std::lock_guard<std::mutex> g(db_lock);
    free(hello);
    hello = (char*)malloc(64);
    snprintf(hello, 64, "Hello from AldaNiaDB: %d", my_data);
    return hello;
}

// The wrapper passes the pointer from desktopDBMain as an Integer.
int freeHelloString(int ptr) {
    std::lock_guard<std::mutex> g(db_lock);
    if (!hello || (int)(intptr_t)hello != ptr) return 0;
    free(hello);
    hello = nullptr;
    return 1;
}

int set_upload_db_config_dir(const uint16_t* dir) {
    std::lock_guard<std::mutex> g(db_lock);
    config_dir = utf8(dir);
    // The wrapper joins the folder Windows-style (...\RenvaTia\AldaNia): backslashes are separators here.
    for (char& c : config_dir) if (c == '\\') c = '/';
    load();
    return 0;
}

int set_upload_db_log_level(int level) {
    std::lock_guard<std::mutex> g(db_lock);
    log_level = level;
    return 0;
}

// Appends a time-stamped line to FA_UPLOAD_DB.log in the config dir.
int fa_write_db_logstring(const uint16_t* message) {
    std::lock_guard<std::mutex> g(db_lock);
    if (config_dir.empty()) return -1;
    FILE* f = fopen(in_dir("FA_UPLOAD_DB.log").c_str(), "a");
    if (!f) return -1;
    char stamp[32];
    time_t now = time(nullptr);
    strftime(stamp, sizeof stamp, "%Y-%m-%d %H:%M:%S", localtime(&now));
    fprintf(f, "%s %s\n", stamp, utf8(message).c_str());
    return fclose(f) == 0 ? 0 : -1;
}

// Upserts the record of a local and remote path pair. A zero upload time is taken as now; a zero
// local date or size is read from the local file itself.
int fa_save_upload_record_for(uint64_t upload_time, uint64_t local_mod, uint64_t local_size,
                              uint64_t remote_mod, uint64_t remote_size, const uint16_t* local_path,
                              const char* remote_path) {
    std::lock_guard<std::mutex> g(db_lock);
    std::string local = utf8(local_path);
    uint64_t mod = 0, size = 0;
    stat_file(local, mod, size);
    Record r = {upload_time ? upload_time : (uint64_t)time(nullptr), local_mod ? local_mod : mod,
                local_size ? local_size : size, remote_mod, remote_size};
    records[Key(local, remote_path ? remote_path : "")] = r;
    return store();
}

// Returns the number of records for the pair and fills: the stored local date, the stored remote
// date, the local file's current size and its current date.
int fa_lookup_upload_record_l(const uint16_t* local_path, const char* remote_path, uint64_t* lmod_date,
                              uint64_t* rmod_date, uint64_t* local_real_size, uint64_t* local_real_mod_date) {
    std::lock_guard<std::mutex> g(db_lock);
    std::string local = utf8(local_path);
    *lmod_date = *rmod_date = *local_real_size = *local_real_mod_date = 0;
    stat_file(local, *local_real_mod_date, *local_real_size);
    auto it = records.find(Key(local, remote_path ? remote_path : ""));
    if (it == records.end()) return 0;
    *lmod_date = it->second.local_mod;
    *rmod_date = it->second.remote_mod;
    return 1;
}

// Writes every record to FA_UPLOAD_DB.txt in the config dir; returns the number written.
int fa_dump_upload_db(int) {
    std::lock_guard<std::mutex> g(db_lock);
    if (config_dir.empty()) return -1;
    FILE* f = fopen(in_dir("FA_UPLOAD_DB.txt").c_str(), "w");
    if (!f) return -1;
    fprintf(f, "local path\tremote path\tupload time\tlocal date\tlocal size\tremote date\tremote size\n");
    write_records(f);
    fclose(f);
    return (int)records.size();
}

}  // extern "C"
