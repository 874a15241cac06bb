#!/usr/bin/python3
# Stands in for the user's web browser, which the suite opens with Process.Start(address).
# Mono 6.8 shell-executes an address by running the address itself as a program, looked up in the
# working folder and then in each folder of PATH (its fallback to xdg-open never starts: see the
# README). This mounts, at the folder given, a file system (FUSE, through Debian's python3-fusepy)
# in which each address scheme://host/page is such a program; run, it appends the address to the
# log file given, and fetches nothing. An address whose page has folders (host/a/b) is not served.
# Usage: browser.py MOUNT LOG, in the foreground until SIGTERM, which unmounts; MOUNT goes on PATH.
import errno, stat, sys
from fusepy import FUSE, FuseOSError, Operations

MOUNT, LOG = sys.argv[1], sys.argv[2]
# The program's path is MOUNT/address, as Mono joins them.
SCRIPT = ('#!/bin/sh\nprintf "%%s\\n" "${0#%s/}" >> "%s"\n' % (MOUNT, LOG)).encode()


class Addresses(Operations):
    # The scheme ("http:") and the host are folders; a page of the host is the program.
    def getattr(self, path, fh=None):
        parts = path.strip('/').split('/') if path != '/' else []
        if not parts or (len(parts) == 1 and parts[0].endswith(':')) or len(parts) == 2:
            return {'st_mode': stat.S_IFDIR | 0o755, 'st_nlink': 2}
        if len(parts) == 3:
            return {'st_mode': stat.S_IFREG | 0o755, 'st_nlink': 1, 'st_size': len(SCRIPT)}
        raise FuseOSError(errno.ENOENT)

    def read(self, path, size, offset, fh):
        return SCRIPT[offset:offset + size]


FUSE(Addresses(), MOUNT, foreground=True, nothreads=True)
