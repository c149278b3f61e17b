# Sourced by start.sh and tests/run.sh: the screen, culture and stand-ins the program runs with.
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
# SqlClient finds the instance with a UDP request that it gives up on after 1 s, on Mono's thread pool;
# more threads at hand keep that wait off the pool's slow growth (the test host holds several).
export MONO_THREADS_PER_CPU=8
# Mono's X input method (XIM) crashes the process in Xutf8LookupString now and then when windows
# are made on more than one thread, as the test host does; without it, keys go through XLookupString.
export MONO_WINFORMS_XIM_STYLE=disabled
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
bash "$(dirname "${BASH_SOURCE[0]}")/SqlServer/start.sh" "$@"
